Imports System.Xml

''' <summary>
''' The open company's chart of accounts, company info and tasks, with one pair of header combo
''' boxes ("F" and "S" copies) per chart header. The first list after getObjects().Clear() loads
''' the files from DatabasePath; later lists share its document and datasets, so every window sees
''' the same data. Headers, GeneralJournalHeader and DefaultHeaders are each list's own controls.
''' </summary>
Public Class TAccountList
    Private Shared Objects As New ArrayList
    Private Shared s As TAccountList

    Private DataPath As String
    Private xDoc As XmlDocument
    Private InfoSet, TaskSet As DataSet
    Private hHeaders As New ArrayList
    Private hCategorys As New ArrayList
    Private hDefaultHeaders As New ArrayList
    Private GJHeader As New TAccountHeader

    Public Sub New()
        If Objects.Count = 0 Then
            DataPath = SharedFunctions.DatabasePath
            xDoc = New XmlDocument
            xDoc.Load(DataPath & "ChartOfAccount.dat")
            InfoSet = New DataSet
            InfoSet.ReadXml(DataPath & "CompanyData.dat")
            TaskSet = New DataSet
            TaskSet.ReadXml(DataPath & "Tasks.dat")
        Else
            Dim first As TAccountList = Objects(0)
            DataPath = first.DataPath
            xDoc = first.xDoc
            InfoSet = first.InfoSet
            TaskSet = first.TaskSet
        End If

        ' Category 6000 (COST OF GOODS SOLD) and its headers are left out while Buy and Sell Goods
        ' is "N"; changing that option reopens the company. A new company's empty table keeps all.
        Dim info As DataTable = InfoSet.Tables(0)
        Dim category, header As XmlElement
        Dim h As TAccountHeader
        For Each category In xDoc.DocumentElement.ChildNodes
            If category.GetAttribute("Number") = "6000" AndAlso info.Rows.Count > 0 AndAlso info.Rows(0)("BuySellGoods") = "N" Then
                Continue For
            End If
            hCategorys.Add(category.GetAttribute("Number") & " " & category.GetAttribute("Name"))
            For Each header In category.ChildNodes
                h = New TAccountHeader
                h.HeaderNumber = header.GetAttribute("Number")
                h.HeaderName = header.GetAttribute("Name")
                h.HeaderPosition = header.GetAttribute("Position")
                h.RelationFlag = header.GetAttribute("RelationFlag")
                h.Category = hCategorys(hCategorys.Count - 1)
                h.HeaderNode = header
                h.ParentListviewWindow = "F"
                UpdateHeaderComboItem(header, h, 0)
                hHeaders.Add(h)
                h = h.Clone()
                h.ParentListviewWindow = "S"
                hHeaders.Add(h)
            Next
        Next
        hDefaultHeaders.Add(GJHeader)
        UpdateDefaultHeaderComboItem()

        Objects.Add(Me)
        ' As with the forms, the list built last is the one getSingletonObject returns.
        s = Me
    End Sub

    Public Shared Function getObjects() As ArrayList
        Return Objects
    End Function

    Public Shared Function getSingletonObject() As TAccountList
        If IsNothing(s) Then
            s = New TAccountList
        End If
        Return s
    End Function

    Public Property Doc() As XmlDocument
        Get
            Return xDoc
        End Get
        Set(ByVal Value As XmlDocument)
            xDoc = Value
        End Set
    End Property

    ''' <summary>
    ''' Two entries per chart header: Headers(2k) has ParentListviewWindow "F", Headers(2k + 1) is
    ''' its "S" copy.
    ''' </summary>
    Public ReadOnly Property Headers() As ArrayList
        Get
            Return hHeaders
        End Get
    End Property

    ''' <summary>
    ''' "Number Name" of each category, e.g. "1000 ASSETS", in chart order.
    ''' </summary>
    Public ReadOnly Property Categorys() As ArrayList
        Get
            Return hCategorys
        End Get
    End Property

    Public ReadOnly Property GeneralJournalHeader() As TAccountHeader
        Get
            Return GJHeader
        End Get
    End Property

    Public ReadOnly Property DefaultHeaders() As ArrayList
        Get
            Return hDefaultHeaders
        End Get
    End Property

    Public ReadOnly Property CompanyInfoDataset() As DataSet
        Get
            Return InfoSet
        End Get
    End Property

    Public ReadOnly Property TasksDataset() As DataSet
        Get
            Return TaskSet
        End Get
    End Property

    ''' <summary>
    ''' id is "A" plus the number. Finds categories, headers and accounts; Nothing if absent.
    ''' </summary>
    Public Function GetAccountNode(ByVal id As String) As XmlElement
        Return xDoc.GetElementsByTagName(id).Item(0)
    End Function

    ''' <summary>
    ''' Index of the "F" entry of the header, or -1.
    ''' </summary>
    Public Function FindHeaderIndex(ByVal headerNumber As String) As Integer
        Dim i As Integer
        For i = 0 To hHeaders.Count - 1 Step 2
            If hHeaders(i).HeaderNumber = headerNumber Then Return i
        Next
        Return -1
    End Function

    Public Sub SaveChartOfAccount()
        xDoc.Save(DataPath & "ChartOfAccount.dat")
    End Sub

    ' The schema is written too, or the primary keys and empty tables would not survive a reload.
    Public Sub SaveCompanyInfo()
        InfoSet.WriteXml(DataPath & "CompanyData.dat", XmlWriteMode.WriteSchema)
        InfoSet.AcceptChanges()
    End Sub

    Public Sub SaveTasks()
        TaskSet.WriteXml(DataPath & "Tasks.dat", XmlWriteMode.WriteSchema)
        TaskSet.AcceptChanges()
    End Sub

    Public Sub UpdateHeaders()
        Dim h As TAccountHeader
        For Each h In hHeaders
            h.ResetItems()
            UpdateHeaderComboItem(h.HeaderNode, h, 0)
        Next
        UpdateDefaultHeaderComboItem()
    End Sub

    ''' <summary>
    ''' Appends every account below node to header's items in chart order, indented 4 spaces per
    ''' level below the header: "    1101 Cash", "        1103 Petty". level is node's own depth.
    ''' </summary>
    Public Sub UpdateHeaderComboItem(ByVal node As XmlNode, ByVal header As TAccountHeader, ByVal level As Integer)
        Dim account As XmlElement
        For Each account In node.ChildNodes
            header.AddAccountName(Space(INDENT * (level + 1)) & account.GetAttribute("Number") & " " & account.GetAttribute("Name"))
            UpdateHeaderComboItem(account, header, level + 1)
        Next
    End Sub

    ''' <summary>
    ''' Refills the general journal combo with the accounts of every header, in chart order.
    ''' </summary>
    Public Sub UpdateDefaultHeaderComboItem()
        Dim i As Integer
        GJHeader.ResetItems()
        For i = 0 To hHeaders.Count - 1 Step 2
            UpdateHeaderComboItem(hHeaders(i).HeaderNode, GJHeader, 0)
        Next
    End Sub

End Class
