' Shared helpers for a Windows Forms accounting program: searching and highlighting combo boxes
' and list views, validating and formatting numbers, summing account balances from a DataTable,
' and building SQL IN filters from an XML account tree. It also renames or deletes accounts across
' stored transactions and open entry forms, and copies directories recursively. Account strings
' are handled as a number, a space, then a name, so helpers slice up to the first space or take
' the first four characters. GetChildrenAccountList fills a Static list that grows across calls,
' so GetTotalBalance and GetAccountlistQueryString clear it after use. AccountModifyCheck refuses
' while a visible entry form holds unsaved edits, whereas AccountChangeUpdate patches such forms
' in place.
Imports System.IO
Imports ADOX
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Module SharedFunctions
    Public SoftwarePath As String
    Public DatabasePath As String

    Public Const INDENT As Integer = 4
    ''' <summary>
    ''' Bound for CheckTextboxNumber: any value whose magnitude is greater than or equal to this is
    ''' rejected as out of range.
    ''' </summary>
    Public Const MAX_VALUE As Double = 10000000000
    Public Const ACCOUNTNAME_MAXLENGTH As Integer = 30

    Public BoldFont As New Font("Arial", 8.25, FontStyle.Bold, GraphicsUnit.Point, 0)
    Public HeaderForeColor As Color = Color.Black ' Color for header name
    Public HighLightBackColor As Color = Color.LightPink
    Public TaxForeColor As Color = Color.Blue     'Fore color of tax lines
    Public TaxBackColor As Color = SystemColors.Window     'Back color of tax lines
    Public OverDueTaskColor As Color = Color.Red
    Public MemoList As New ComboBox

    ''' <summary>
    ''' When the row is a tax line, identified by comparing its fore color to TaxForeColor by
    ''' string, UseItemStyleForSubItems is set so the subitems take the row back color too. The row
    ''' is then painted HighLightBackColor and scrolled into view.
    ''' </summary>
    Public Sub HighLightLine(ByRef ListviewObj As ListView, ByVal i As Integer)
        If ListviewObj.Items(i).ForeColor.ToString = TaxForeColor.ToString Then
            ListviewObj.Items(i).UseItemStyleForSubItems = True
        End If
        ListviewObj.Items(i).BackColor = HighLightBackColor

        ListviewObj.Items(i).EnsureVisible()
    End Sub

    ''' <summary>
    ''' Both sides are trimmed before comparing, and the comparison is case-sensitive. For example "
    ''' 1000 Cash" matches an item "1000 Cash " at index 0. A blank s returns -1 without scanning,
    ''' and the first match wins.
    ''' </summary>
    Public Function FindStringExact(ByVal combobox1 As ComboBox, ByVal s As String) As Integer
        Dim i As Integer
        If s.Trim = "" Then Return -1
        For i = 0 To combobox1.Items.Count - 1
            If Trim(CStr(combobox1.Items(i))) = Trim(s) Then
                Return i
            End If
        Next
        Return -1       ' not found
    End Function

    ''' <summary>
    ''' Case-insensitive prefix match on the first column. Leading spaces of s are ignored but
    ''' trailing ones are not, and the cell's original text is returned. An empty s matches the
    ''' first row, and a table with no match returns "".
    ''' </summary>
    Public Function FindStartStringInTable(ByRef tbl As DataTable, ByVal s As String) As String
        Dim i As Integer
        For i = 0 To tbl.Rows.Count - 1
            If tbl.Rows(i)(0).tolower().ToString.StartsWith(LTrim(s).ToLower()) Then
                Return CStr(tbl.Rows(i)(0))
            End If
        Next
        Return ""
    End Function


    ''' <summary>
    ''' Returns the first item that matches s in one of three ways: the whole item starts with s;
    ''' the item's name part, after its first space, starts with s; or s looks like "dddd name" and
    ''' its name part prefixes the item's name. For example, s "9999 Ca" matches "1000 Cash" through
    ''' the third test.
    ''' </summary>
    Public Function FindString(ByRef combobox1 As ComboBox, ByVal s As String) As Integer
        Dim i As Integer
        ' A leading "<New>" placeholder item is never returned as a match.
        If combobox1.Items.Count > 0 AndAlso combobox1.Items(0) = "<New>" Then i = 1

        Dim iPos As Integer = Trim(s).IndexOf(" ")
        Dim item1, item2 As String
        ' Exactly four characters before the first space, all numeric, is taken as an
        ' account-number prefix, and only the name after it is kept in item1. Otherwise item1
        ' stays Nothing, which VB compares as equal to "", so the third test below is skipped.
        If iPos = 4 AndAlso IsNumeric(Trim(s).Substring(0, 4)) Then
            item1 = LTrim(s).Remove(0, iPos + 1)
        End If

        While i <= combobox1.Items.Count - 1
            ' For an item with no space, IndexOf gives -1, so Remove(0, 0) leaves the whole item
            ' as item2.
            item2 = Trim(combobox1.Items(i)).Remove(0, Trim(combobox1.Items(i)).indexOf(" ") + 1)
            ' If the first several letters of item is same of new string
            If Trim(combobox1.Items(i)).ToLower.StartsWith(LTrim(s).ToLower) Then
                Return i
            ElseIf item2.ToLower.StartsWith(LTrim(s).ToLower) Or (item1 <> "" AndAlso item2.ToLower.StartsWith(item1.ToLower)) Then
                Return i
            End If
            i += 1      ' continue searching
        End While
        Return -1       ' not found
    End Function

    ''' <summary>
    ''' Type "D" accepts an empty entry. Type "I" requires a value with no decimal point. Any other
    ''' type falls through to IsNumeric, which fails on empty text. Each failure shows a warning box
    ''' before returning False.
    ''' </summary>
    Public Function CheckTextboxNumber(ByVal num As String, ByVal type As Char, ByVal textboxName As String) As Boolean
        num = num.Trim()
        Dim ErrMsg As String = "Invalid number entered!"
        If textboxName <> "" Then
            ErrMsg = "The number in " & textboxName & " is invalid!"
        End If
        If num = "" And type = "D" Then Return True        ' if number is empty and it is a double type value, it is valid
        If num = "" And type = "I" Then            ' if number is empty but it is string type value, it is invalid
            MessageBox.Show(ErrMsg, "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        ' alternately IsNumeric('1,234.50") is True in VB.NET
        If Not IsNumeric(num) Then
            MessageBox.Show(ErrMsg, "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        ' Range check is exclusive at both ends: 9999999999 passes, while 10000000000 and
        ' -10000000000 fail.
        If CDbl(num) >= MAX_VALUE Or CDbl(num) <= MAX_VALUE * (-1) Then
            MessageBox.Show("The value is out of range.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        If type = "I" And num.IndexOf(".") > 0 Then
            MessageBox.Show(ErrMsg, "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        Return True
    End Function


    ''' <summary>
    ''' Two decimals, leading zero kept, negatives shown with a minus rather than parentheses, and
    ''' digits grouped. For example 1234.5 gives "1,234.50", and zero gives an empty string so blank
    ''' cells stay blank.
    ''' </summary>
    Public Function FormatNumberString(ByVal expression As Object) As String
        Dim str As String = FormatNumber(expression, 2, True, False, True)
        If str = "0.00" Then str = ""
        Return str
    End Function

    Public Function GetBalance(ByVal account As String, ByRef tbl As DataTable) As Double
        ' Keeps the account number and its trailing space, e.g. "1000 Cash" becomes "1000 ". The
        ' space stops "1000" from also matching "10001". With no space the prefix is empty and the
        ' LIKE pattern becomes "%".
        account = account.Substring(0, account.IndexOf(" ") + 1)
        Dim rows As DataRow() = tbl.Select("Account LIKE '" & account & "%'")
        If rows.Length > 0 Then
            ' Only the first matching row is used. Debit minus credit, where Val turns an empty
            ' cell into 0.
            Return Val(rows(0)("Debit").ToString) - Val(rows(0)("Credit").ToString)
        End If
        Return 0
    End Function

    Public Function GetTotalBalance(ByVal account As String, ByRef tbl As DataTable) As Double 'Including children of account

        ' The tree node is looked up as "A" plus the account number. The node and all its
        ' descendants come back as "number name" strings, and each one's balance is added to the
        ' total.
        Dim list As ArrayList = GetChildrenAccountList(TAccountList.getSingletonObject.GetAccountNode("A" & account.Substring(0, account.IndexOf(" "))))
        Dim total As Double
        Dim i As Integer
        For i = 0 To list.Count - 1
            total += GetBalance(list(i), tbl)
        Next
        ' Required because GetChildrenAccountList returns its Static list; without clearing, the
        ' next call would sum these accounts again.
        list.Clear()
        Return total
    End Function

    Public Function GetChildrenAccountList(ByVal node As Xml.XmlNode) As ArrayList
        ' Static, so one list is shared by every call and by the recursion below. Entries are
        ' added parent first (preorder), and the list is never emptied here.
        Static AccountList As New ArrayList
        AccountList.Add(node.Attributes("Number").InnerText & " " & node.Attributes("Name").InnerText)
        Dim nde As Xml.XmlNode
        If node.HasChildNodes Then
            For Each nde In node.ChildNodes
                GetChildrenAccountList(nde)
            Next
        End If
        Return AccountList
    End Function

    ' Return query string in the format "' ','  '...."
    Public Function GetChildrenAccountQuery(ByVal node As Xml.XmlNode, ByVal QueryString As String) As String
        If QueryString = "" Then
            QueryString = " and (Left(Account,4) IN ('" & node.Attributes("Number").InnerText.Replace("'", "''") & "'"
        Else
            QueryString = QueryString & ", '" & node.Attributes("Number").InnerText.Replace("'", "''") & "'"
        End If
        Dim nde As Xml.XmlNode

        If node.HasChildNodes Then
            For Each nde In node.ChildNodes
                QueryString = GetChildrenAccountQuery(nde, QueryString)
            Next
        End If
        Return QueryString
    End Function

    ''' <summary>
    ''' Uses the first four characters of each entry. For example "1000 Cash" and "1100 Bank" give "
    ''' and (Left(Account,4) IN ('1000', '1100'))". An empty list yields IN (''), and the passed
    ''' list is cleared afterward.
    ''' </summary>
    Public Function GetAccountlistQueryString(ByRef accList As ArrayList) As String
        Dim i As Integer
        Dim tmp As String

        For i = 0 To accList.Count - 1
            ' tmp starts as Nothing, which VB treats as equal to "", so the first entry gets no
            ' leading comma.
            If tmp = "" Then
                tmp = "'" & accList.Item(i).substring(0, 4).Replace("'", "''") & "'"
            Else
                tmp = tmp + ", '" & accList.Item(i).substring(0, 4).Replace("'", "''") & "'"
            End If
        Next

        If tmp <> "" Then
            tmp = " and (Left(Account,4) IN (" + tmp + "))"
        Else
            tmp = " and (Left(Account,4) IN (''))"
        End If
        accList.Clear()
        Return tmp
    End Function

    ''' <summary>
    ''' Strips the characters Windows disallows in file names, e.g. "A/B: Co?" becomes "AB Co".
    ''' </summary>
    Public Function FormatCompanyName(ByVal name As String)
        name = name.Replace("\", "")
        name = name.Replace("/", "")
        name = name.Replace(":", "")
        name = name.Replace("*", "")
        name = name.Replace("?", "")
        name = name.Replace("""", "")
        name = name.Replace("<", "")
        name = name.Replace(">", "")
        name = name.Replace("|", "")
        Return name
    End Function

    Public Function AccountChangeUpdate(ByVal oldAccount As String, ByVal newAccount As String) As Boolean
        Dim i As Integer
        Dim mydb As New AccessDB
        Dim tbl As DataTable
        ' Transactions are matched on the first four characters of the old account, i.e. its
        ' number.
        tbl = mydb.GetTransactionTable("Select * from Transactions where Left(Account,4) = '" & oldAccount.Substring(0, 4).Replace("'", "''") & "'")
        ' A four-character new value, a number with no name, is treated as a deletion check. It
        ' returns False if any transaction still uses the account, and True otherwise, without
        ' writing anything.
        If newAccount.Trim.Length = 4 Then
            If tbl.Rows.Count > 0 Then Return False   ' If there are transactions with the deleting account
            Return True
        End If

        For i = 0 To tbl.Rows.Count - 1
            tbl.Rows(i)("Account") = newAccount

        Next
        mydb.UpdateTransactionDB()

        ' Each visible entry form with unsaved edits has its list views patched in place, then its
        ' transaction table reloaded. An unmodified form is simply reopened. The journal form uses
        ' indent level 0, the others level 1.
        If IncomingFrm.getSingletonObject.Visible Then
            If IncomingFrm.getSingletonObject.ModifiedFlag Then
                UpdataAccountName(IncomingFrm.getSingletonObject.ListView1, oldAccount, newAccount, 1)
                UpdataAccountName(IncomingFrm.getSingletonObject.ListView2, oldAccount, newAccount, 1)
                IncomingFrm.getSingletonObject.GetTransTable()
            Else
                IncomingFrm.getSingletonObject.Reopen()
            End If
        End If
        If OutgoingFrm.getSingletonObject.Visible Then
            If OutgoingFrm.getSingletonObject.ModifiedFlag Then
                UpdataAccountName(OutgoingFrm.getSingletonObject.ListView1, oldAccount, newAccount, 1)
                UpdataAccountName(OutgoingFrm.getSingletonObject.ListView2, oldAccount, newAccount, 1)
                OutgoingFrm.getSingletonObject().GetTransTable()
            Else
                OutgoingFrm.getSingletonObject.Reopen()
            End If
        End If
        If AssetTransferFrm.getSingletonObject.Visible Then
            If AssetTransferFrm.getSingletonObject.ModifiedFlag Then
                UpdataAccountName(AssetTransferFrm.getSingletonObject.ListView1, oldAccount, newAccount, 1)
                UpdataAccountName(AssetTransferFrm.getSingletonObject.ListView2, oldAccount, newAccount, 1)
                AssetTransferFrm.getSingletonObject.GetTransTable()
            Else
                AssetTransferFrm.getSingletonObject.Reopen()
            End If
        End If
        If GeneralJournalFrm.getSingletonObject.Visible Then
            If GeneralJournalFrm.getSingletonObject.ModifiedFlag Then
                UpdataAccountName(GeneralJournalFrm.getSingletonObject.ListView1, oldAccount, newAccount, 0)
                GeneralJournalFrm.getSingletonObject.GetTransTable()
            Else
                GeneralJournalFrm.getSingletonObject.Reopen()
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Matches the trimmed item text exactly against oldacc. The replacement is prefixed with indt
    ''' * INDENT spaces, so indent level 1 gives four spaces. A blank newacc clears the cell.
    ''' </summary>
    Private Sub UpdataAccountName(ByRef lview As ListView, ByVal oldacc As String, ByVal newacc As String, ByVal indt As Integer)
        Dim i As Integer
        For i = 0 To lview.Items.Count - 1
            If lview.Items(i).Text.Trim = oldacc Then
                If newacc.Trim <> "" Then
                    lview.Items(i).Text = Space(indt * INDENT) + newacc
                Else
                    lview.Items(i).Text = ""
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Checks the forms in a fixed order. The first visible form with unsaved edits is brought to
    ''' the front and warned about, and the remaining forms are not checked.
    ''' </summary>
    Public Function AccountModifyCheck() As Boolean
        If IncomingFrm.getSingletonObject.Visible Then
            If IncomingFrm.getSingletonObject.ModifiedFlag Then
                IncomingFrm.getSingletonObject.BringToFront()
                MessageBox.Show("Please save the entered data first.", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        End If
        If OutgoingFrm.getSingletonObject.Visible Then
            If OutgoingFrm.getSingletonObject.ModifiedFlag Then
                OutgoingFrm.getSingletonObject.BringToFront()
                MessageBox.Show("Please save the entered data first.", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        End If
        If AssetTransferFrm.getSingletonObject.Visible Then
            If AssetTransferFrm.getSingletonObject.ModifiedFlag Then
                AssetTransferFrm.getSingletonObject.BringToFront()
                MessageBox.Show("Please save the entered data first.", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        End If
        If GeneralJournalFrm.getSingletonObject.Visible Then
            If GeneralJournalFrm.getSingletonObject.ModifiedFlag Then
                GeneralJournalFrm.getSingletonObject.BringToFront()
                MessageBox.Show("Please save the entered data first.", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        End If
        Return True
    End Function

    Public Sub UpdataAccountLists(ByRef AccountList As TAccountList, ByVal headerIndex As Integer, ByRef headerNode As Xml.XmlNode)
        Dim i, j As Integer
        ' Starts at 1, so object 0 is neither given the new Doc nor rebuilt here. Every other list
        ' shares the edited Doc and has its header combo at headerIndex rebuilt from headerNode.
        For i = 1 To TAccountList.getObjects.Count - 1
            If TAccountList.getObjects()(i) IsNot AccountList Then
                TAccountList.getObjects()(i).Doc = AccountList.Doc
            End If
            TAccountList.getObjects()(i).Headers(headerIndex).ResetItems()
            TAccountList.getObjects()(i).UpdateHeaderComboItem(headerNode, TAccountList.getObjects()(i).Headers(headerIndex), 0)
            ' If GeneralJournalFrm has the account list. Update the default
            ' header combolist
            If TAccountList.getObjects()(i) Is GeneralJournalFrm.getSingletonObject.AccountList Then
                TAccountList.getObjects()(i).UpdateDefaultHeaderComboItem()
            End If
            ' Update the Asset header acount list combobox in the AssetTransferFrm
            If TAccountList.getObjects()(i) Is AssetTransferFrm.getSingletonObject.AccountList Then
                ' The asset transfer list also rebuilds the header just after headerIndex, so its
                ' second asset combo matches the first.
                TAccountList.getObjects()(i).Headers(headerIndex + 1).ResetItems()
                TAccountList.getObjects()(i).UpdateHeaderComboItem(headerNode, TAccountList.getObjects()(i).Headers(headerIndex + 1), 0)
            End If
        Next
        ' Open reports are only flagged here; the search window's combo is refreshed immediately
        ' if it exists.
        For i = 0 To ReportFrm.GetOpenedForm.Count - 1
            ReportFrm.GetOpenedForm(i).NeedRefresh = True
        Next
        If Not IsNothing(MainFrm.getSingletonObject.SearchMDIChild) Then
            MainFrm.getSingletonObject.SearchMDIChild.RefreshCombobox()
        End If
    End Sub

    ''' <summary>
    ''' Wraps the text as a discrete value, adds it to the named parameter's current values, then
    ''' applies them. An unknown itemName fails at the Item lookup.
    ''' </summary>
    Public Sub AddCRParameter(ByVal crReport As ReportDocument, ByVal itemName As String, ByVal itemValue As String)
        Dim v1 As New CrystalDecisions.Shared.ParameterDiscreteValue
        v1.Value = itemValue
        Dim pf1 As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinition
        Dim ps1 As CrystalDecisions.Shared.ParameterValues
        pf1 = crReport.DataDefinition.ParameterFields.Item(itemName)
        ps1 = pf1.CurrentValues
        ps1.Add(v1)
        pf1.ApplyCurrentValues(ps1)

    End Sub

    ''' <summary>
    ''' Files are copied with overwrite on, then subdirectories are copied by recursion. Target
    ''' paths come from replacing the source text within each full path.
    ''' </summary>
    Public Sub DirectoryCopy(ByVal source As String, ByVal target As String)
        ' copy all files to target subdirectory
        If Not Directory.Exists(target) Then
            Directory.CreateDirectory(target)
        End If

        For Each filename As String In Directory.GetFiles(source)
            Dim newfilename As String = filename.Replace(source, target)
            File.Copy(filename, newfilename, True)
        Next
        For Each subDir As String In Directory.GetDirectories(source)
            Dim newSubDir As String = subDir.Replace(source, target)
            DirectoryCopy(subDir, newSubDir)
        Next
    End Sub
    ''' <summary>
    ''' Sets the same flag on every open report form and on SetupForm.
    ''' </summary>
    Public Sub SetNeedReresh(ByVal value As Boolean)
        Dim i As Integer

        For i = 0 To ReportFrm.GetOpenedForm.Count - 1
            ReportFrm.GetOpenedForm(i).NeedRefresh = value
        Next
        SetupForm.NeedRefresh = value
    End Sub

End Module
