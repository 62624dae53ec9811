Public Class TAccount
    Private AccNumber, AccName, AccDescription, AccParentID As String
    ' A-Account Number, AccNumber
    Private AccountList As TAccountList
    Private ParentNode As Xml.XmlNode
    Private ParentLevel As Integer             ' 0 - root, 1 - header, 2...
    Private AccID As String
    Private headerIndex As Integer
    Private THeader As TAccountHeader
    Private headerNode As Xml.XmlElement   'reference to header element
    Private accNode As Xml.XmlElement
    ''' <summary>
    ''' Error codes set here: 1 number in use, 2 too deep, 3 moved under itself, 4 duplicate name or
    ''' delete with subaccounts, 5 has transactions, 6 reserved "R" account, 7 delete cancelled, 8
    ''' number 2201-2203, 10 number 3101. Nothing here resets it to zero.
    ''' </summary>
    Public Property ErrorFlag() As Integer
    Public Property Name() As String
        Get
            Return AccName
        End Get
        Set(ByVal Value As String)
            AccName = Value
        End Set
    End Property

    Public Property Number() As String
        Get
            Return AccNumber
        End Get
        Set(ByVal Value As String)
            AccNumber = Value
        End Set
    End Property
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Only AccID, the header and the list are set here. The name and XML node stay empty, which is
    ''' enough for DeleteAccount.
    ''' </summary>
    Public Sub New(ByVal accnum As String, ByRef h As TAccountHeader, ByRef list As TAccountList)
        'this is a search method, account name parameter is omited
        AccID = "A" & Trim(accnum)
        AccountList = list
        headerNode = h.HeaderNode
        ' IndexOf gives -1 if the header is not in the list.
        headerIndex = accountlist.headers.indexof(h)
        THeader = h
    End Sub

    Public Sub New(ByRef h As TAccountHeader, ByVal name As String, ByVal number As String, ByVal description As String, ByVal parentID As String, _
    ByVal tax1 As String, ByVal tax2 As String, ByVal tax3 As String, ByVal attribute As String, ByRef list As TAccountList)
        AccName = Trim(name)
        AccNumber = Trim(number)
        AccDescription = Trim(description)
        AccParentID = Trim(parentID)

        ' XML element names cannot start with a digit, hence the "A" prefix.
        AccID = "A" & AccNumber
        AccountList = list
        'put common attributes, which encounter for following operation
        accNode = AccountList.Doc.createElement(AccID)
        ' Set Text
        accNode.SetAttribute("Number", AccNumber)
        accNode.SetAttribute("Name", AccName)
        accNode.SetAttribute("Description", AccDescription)
        accNode.SetAttribute("Tax1", tax1)
        accNode.SetAttribute("Tax2", tax2)
        accNode.SetAttribute("Tax3", tax3)
        accNode.SetAttribute("Attributes", attribute)
        accNode.SetAttribute("Position", "")
        headerNode = h.HeaderNode
        headerIndex = accountlist.headers.indexof(h)
        THeader = h
    End Sub
    Private ModifyFlag As Boolean
    Public Sub AppendAccount()
        Dim inserted As Boolean
        ' CDbl throws if the number is not numeric.
        If ModifyFlag = False And CDbl(AccNumber) >= 2201 And CDbl(AccNumber) <= 2203 Then
            ErrorFlag = 8 : Exit Sub
        ElseIf ModifyFlag = False And CDbl(AccNumber) = 3101 Then
            ErrorFlag = 10 : Exit Sub
        End If

        'Exit the sub when Account is already existed. No add 
        If Not IsNothing(AccountList.GetAccountNode(AccID)) Then
            ErrorFlag = 1 : Exit Sub
        End If
        'Exit the sub when Account name is already existed. No add
        '--------------------------------------------------------
        If ModifyFlag = False Then
            Dim i As Integer
            For i = 0 To THeader.Items.Count - 1
                ' Items read "number name", so Substring(5) skips a 4-digit number and its space.
                ' The "<New>" entry is exactly 5 characters and gives "", so an empty name counts
                ' as a duplicate.
                If THeader.Items(i).ToString.Trim.Substring(5).ToLower = AccName.ToLower Then
                    ErrorFlag = 4 : Exit Sub
                End If
            Next
        End If
        If AccParentID <> "" Then
            'Find parent Node
            ParentNode = AccountList.GetAccountNode(AccParentID)
            ParentLevel = GetNodeLevel(headerNode, ParentNode)
            ' A child of the header is level 1, so a parent may be at level 4 at most and the new
            ' account at level 5.
            If ParentLevel > 4 Then
                ErrorFlag = 2 : Exit Sub
            End If
        Else
            ParentNode = headerNode
        End If

        'Define a flag to find insertion position for new add account
        'The purpose is searching the first account name greater than adding account name

        'Insert or Append new Account,
        'find the account that has same parent and greate than this one
        Dim sElement As Xml.XmlElement
        ' Name order applies only while the leading children have numbers starting with "8". The
        ' first other child ends the search and the account is appended last.
        For Each sElement In ParentNode.ChildNodes
            If Not sElement.Attributes("Number").InnerText.StartsWith("8") Then
                Exit For
            Else
                If sElement.Attributes("Name").InnerText.ToLower > AccName.ToLower Then
                    Try
                        ' Inserting changes ChildNodes, so the loop must stop right after this.
                        ParentNode.InsertBefore(accNode, sElement)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                        Environment.Exit(0)
                    End Try
                    inserted = True : Exit For
                End If
            End If
        Next

        If inserted = False Then
            Try
                ParentNode.AppendChild(accNode)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Environment.Exit(0)
            End Try
        End If

        WriteToDB()
        'insert the account to the opened setup form again
        'so that the account in the account combobox being better sorted
        Dim selectedIndex As Integer
        ' selectedIndex is first a flag for a new account with a setup form open, then the item
        ' position.
        If Not ModifyFlag AndAlso SetupForm.GetOpenedForm.Count > 0 Then
            selectedIndex = 1
        Else
            selectedIndex = 0
        End If
        If selectedIndex <> 0 AndAlso SetupForm.GetOpenedForm.Item(0).visible Then
            selectedIndex = FindStringExact(AccountList.Headers(headerIndex), AccNumber & " " & AccName)
            SetupForm.GetOpenedForm.Item(0).InsertChartOfAccountItem(AccountList.Headers(headerIndex).HeaderNumber & " " & AccountList.Headers(headerIndex).HeaderName, _
            selectedIndex, AccountList.Headers(headerIndex).items(selectedIndex), AccDescription)
        End If
    End Sub

    Public Sub ModifyAccount(ByVal SelectedID As String)    'SelectedID means this node is selected from catlog
        Dim orig, modi As String
        Dim sElement As Xml.XmlElement
        ' If the old number isn't equal to new number, but new number value is between 2201 and 2203
        sElement = AccountList.GetAccountNode(SelectedID)
        ' Reserved numbers are rejected only when the number actually changes.
        If sElement.Attributes("Number").InnerText <> AccNumber And CDbl(AccNumber) >= 2201 And CDbl(AccNumber) <= 2203 Then
            ErrorFlag = 8 : Exit Sub
        ElseIf sElement.Attributes("Number").InnerText <> AccNumber And CDbl(AccNumber) = 3101 Then
            ErrorFlag = 10 : Exit Sub
        End If
        'Exit the sub when it is going to move the account to its own subaccount
        If sElement.Name = AccParentID Or sElement.GetElementsByTagName(AccParentID).Count > 0 Then
            ErrorFlag = 3 : Exit Sub
        End If
        ' Exit the sub when account id will already existed if it is different from original one
        If AccID <> sElement.Name And AccountList.Doc.DocumentElement.GetElementsByTagName(AccID).Count > 0 Then
            ErrorFlag = 1 : Exit Sub     'single element does not contain more than one same tag
        End If

        'Exit the sub when Account name is already existed. No add
        '--------------------------------------------------------
        If sElement.Attributes("Name").InnerText.ToLower <> AccName.ToLower Then
            Dim i As Integer
            For i = 0 To THeader.Items.Count - 1
                If THeader.Items(i).ToString.Trim.Substring(5).ToLower = AccName.ToLower Then
                    ErrorFlag = 4 : Exit Sub
                End If
            Next
        End If

        If AccParentID <> "" Then
            'Find parent Node
            ParentNode = AccountList.GetAccountNode(AccParentID)
            ParentLevel = GetNodeLevel(headerNode, ParentNode)
            'parentLevel + SubtreeLevel > 5 
            If ParentLevel + GetSubTreelevel(sElement) > 5 Then 'limit to 5 levels from 0 level
                ErrorFlag = 2 : Exit Sub
            End If
        End If

        'save element's children element
        Dim rChildNode As Xml.XmlNode
        'Remove old account node that is to be modified
        sElement.ParentNode.RemoveChild(sElement)
        'Append children into new account node
        For Each rChildNode In sElement.ChildNodes
            accNode.AppendChild(rChildNode.Clone())
        Next

        'set attributes
        If Not IsNothing(sElement.Attributes("Attributes")) Then
            ' Attributes and Position are kept from the old element, overriding the values given
            ' to the constructor.
            accNode.Attributes("Attributes").InnerText = sElement.Attributes("Attributes").InnerText
        End If
        If Not IsNothing(sElement.Attributes("Position")) Then
            accNode.Attributes("Position").InnerText = sElement.Attributes("Position").InnerText
        End If

        ' ModifyFlag makes AppendAccount skip the reserved-number and name checks done above, and
        ' skip inserting into the setup form.
        ModifyFlag = True
        Try
            AppendAccount()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Environment.Exit(0)
        End Try
        WriteToDB()

        'Update other information when namenumber is changed
        orig = sElement.Attributes("Number").InnerText & " " & sElement.Attributes("Name").InnerText
        modi = AccNumber & " " & AccName
        If modi <> orig Then
            AccountChangeUpdate(orig, modi)
        End If
    End Sub

    Public Sub DeleteAccount()
        Dim node As Xml.XmlNode
        Dim orig As String
        Dim OrigTxn As DataTable
        node = AccountList.GetAccountNode(AccID)
        ' Accounts marked "R" cannot be deleted.
        If Not IsNothing(node.Attributes("Attributes")) AndAlso node.Attributes("Attributes").InnerText = "R" Then
            ErrorFlag = 6 : Exit Sub
        End If
        If node.HasChildNodes Then
            ErrorFlag = 4 : Exit Sub
        End If
        'search for account transactions
        Dim DB As New AccessDB
        'i used left(account, 4) = 1101 --> left 4 charactor
        OrigTxn = DB.GetTransactionTable("Select * from Transactions where Left(Account,4) = " & "'" & AccID.Substring(1).Replace("'", "''") & "'")
        If OrigTxn.Rows.Count() > 0 Then
            ErrorFlag = 5 : Exit Sub
        End If

        If MessageBox.Show("Are you sure you want to delete account '" & node.Attributes("Number").InnerText & " " & node.Attributes("Name").InnerText & "'?", _
                                 "Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
            ErrorFlag = 7
            Exit Sub
        End If
        Try
            node.ParentNode.RemoveChild(node)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Environment.Exit(0)
        End Try

        WriteToDB()
        'Update other information when namenumber is changed
        orig = node.Attributes("Number").InnerText & " " & node.Attributes("Name").InnerText
        AccountChangeUpdate(orig, "")

    End Sub

    Private Sub WriteToDB()
        'write into db and include new account
        AccountList.SaveChartOfAccount()
        ' Save first, then rebuild the lists from the saved chart.
        UpdataAccountLists(AccountList, headerIndex, headerNode)
    End Sub

    ' 0 - root, 1 - header, 2 - accountnumber, accountnumber, est.
    Private Function GetNodeLevel(ByRef headernode As Xml.XmlNode, ByVal node As Xml.XmlNode) As Integer
        Dim i As Integer
        While node IsNot headernode
            i += 1
            node = node.ParentNode
        End While
        Return i
    End Function

    ''' <summary>
    ''' A leaf gives 1 and each level below adds 1. An account with a child that has a child gives
    ''' 3.
    ''' </summary>
    Private Function GetSubTreeLevel(ByVal node As Xml.XmlNode) As Integer
        'This function is used to get the maximum level of subtree of the node
        Dim maxLevel As Integer
        Dim e As Xml.XmlNode
        maxLevel = 1
        If node.HasChildNodes Then
            For Each e In node.ChildNodes
                If maxLevel < GetSubTreeLevel(e) + 1 Then
                    maxLevel = GetSubTreeLevel(e) + 1
                End If
            Next
        End If
        GetSubTreeLevel = maxLevel
    End Function

End Class

''' <summary>
''' Combo box of one header's accounts. Index 0 is always "&lt;New&gt;", so accounts start at 1.
''' </summary>
Public Class TAccountHeader : Inherits ComboBox
    'Header class store header information and associate transactions
    Event TabKeyPressed(ByVal forward As Boolean)

    Private hTransactions As New ArrayList
    Private hName, hNumber, hPosition, hCategory As String
    Private hHeaderNode As Xml.XmlNode
    Private hRelationFlag, hParentListviewWindow As String
    Public Property ParentListviewWindow() As String
        Get
            Return hParentListviewWindow
        End Get
        Set(ByVal Value As String)
            hParentListviewWindow = Value
        End Set
    End Property
    Public Property RelationFlag() As String
        Get
            Return hRelationFlag
        End Get
        Set(ByVal Value As String)
            hRelationFlag = Value
        End Set
    End Property
    Public Property Category() As String
        Get
            Return hCategory
        End Get
        Set(ByVal Value As String)
            hCategory = Value
        End Set
    End Property
    Public Property HeaderNode() As Xml.XmlNode
        Get
            Return hHeaderNode
        End Get
        Set(ByVal Value As Xml.XmlNode)
            hHeaderNode = Value
        End Set
    End Property
    Public Property Transactions() As ArrayList
        Get
            Return hTransactions
        End Get
        Set(ByVal Value As ArrayList)
            hTransactions = Value
        End Set
    End Property
    Public Property HeaderName() As String
        Get
            Return hName
        End Get
        Set(ByVal Value As String)
            hName = Value
        End Set
    End Property
    Public Property HeaderNumber() As String
        Get
            Return hNumber
        End Get
        Set(ByVal Value As String)
            hNumber = Value
        End Set
    End Property
    Public Property HeaderPosition() As String
        Get
            Return hPosition
        End Get
        Set(ByVal Value As String)
            hPosition = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()            'MyBase refer to the base class of the current class
        ' MaxLength limits typed text only, not items added in code.
        Me.MaxLength = 39
        Me.ResetItems()
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Tab and Shift+Tab are consumed and raise TabKeyPressed instead of moving focus. True
        ' means forward.
        If keyData = Keys.Tab Then
            RaiseEvent TabKeyPressed(True)
            Return True
        ElseIf keyData = Keys.Tab + Keys.Shift Then
            RaiseEvent TabKeyPressed(False)
            Return True

        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    Public Function Clone() As TAccountHeader
        Dim ret As New TAccountHeader
        ' ArrayList.Clone is shallow: the list is new but the ListViewItems are shared. HeaderNode
        ' is the same XML node.
        ret.hTransactions = Transactions.Clone
        ret.hName = hName
        ret.hNumber = hNumber
        ret.hPosition = hPosition
        ret.hCategory = hCategory
        ret.hHeaderNode = HeaderNode
        ret.hRelationFlag = hRelationFlag
        ret.hParentListviewWindow = hParentListviewWindow
        ' Clears the "<New>" added by the constructor. The copy loop brings the original's "<New>"
        ' back at index 0.
        ret.Items.Clear()
        Dim i As Integer
        For i = 0 To Items.Count - 1
            ret.Items.Add(Items(i))
        Next
        Return ret
    End Function

    Public Sub ResetItems()
        Items.Clear()
        Items.Add("<New>")
    End Sub

    Public Sub AddTransaction(ByVal item As ListViewItem)
        Transactions.Add(item)
    End Sub

    Public Sub DelTransaction(ByVal item As ListViewItem)
        Transactions.Remove(item)
    End Sub

    Public Sub ClearTransaction()
        Transactions.Clear()
    End Sub

    Public Sub AddAccountName(ByVal accName As String)
        Items.Add(accName)
    End Sub

End Class
