' A ListView subclass used as a grid of text cells addressed by row and column index. The
' constructors, AddRow and InsertRow give each new row one item plus enough subitems to cover
' every column that exists at that moment, which is what SetCell, GetCell and DelCell rely on. The
' _Find methods convert pixel positions to column or row indexes and column indexes back to
' pixels, using the first item's Bounds.X as the horizontal origin. Scroll messages and the Enter
' key are hooked so scrolling focuses the control and Enter with a selection runs the double-click
' path.
Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.VisualBasic
Namespace CustomGridView
    Public Class BasicListView : Inherits ListView


    Public Sub New()
            MyBase.New()
            InitializeComponent()
    End Sub

    ''' <summary>
    ''' The item's own text counts as subitem 0, so each row gets nColumns - 1 extra subitems. For
    ''' example, nRows = 2 and nColumns = 3 gives three untitled columns and two items, each with
    ''' SubItems.Count = 3.
    ''' </summary>
    Public Sub New(ByVal nRows As Integer, ByVal nColumns As Integer)
            MyBase.New()
            InitializeComponent()
            Dim m, n As Integer
            For m = 1 To nColumns
                MyBase.Columns.Add("", -1, HorizontalAlignment.Left)
            Next
            For m = 0 To nRows - 1
                MyBase.Items.Add("")
                For n = 1 To nColumns - 1
                    MyBase.Items.Item(m).SubItems.Add("")
                Next
            Next
    End Sub

    Public Sub New(ByVal nRows As Integer, ByVal nColumns As Integer, ByVal colHeader() As String)
            MyBase.New()
            InitializeComponent()

            Dim m, n As Integer
            For m = 0 To nColumns - 1
                ' colHeader is read at indexes 0 to nColumns - 1, so it needs at least nColumns
                ' entries.
                MyBase.Columns.Add(colHeader(m), -1, HorizontalAlignment.Left)
            Next
            For m = 0 To nRows - 1
                MyBase.Items.Add("")
                For n = 1 To nColumns - 1
                    MyBase.Items.Item(m).SubItems.Add("")
                Next
            Next
    End Sub

    Public Sub New(ByVal nRows As Integer, ByVal nColumns As Integer, ByVal colHeader() As String, ByVal colWidth() As Integer)
            MyBase.New()
            InitializeComponent()
            Dim m, n As Integer
            For m = 0 To nColumns - 1
                MyBase.Columns.Add(colHeader(m), -1, HorizontalAlignment.Left)
                ' Each width from colWidth replaces the -1 passed to Add. colWidth needs at least
                ' nColumns entries.
                MyBase.Columns.Item(m).Width = colWidth(m)
            Next
            For m = 0 To nRows - 1
                MyBase.Items.Add("")
                For n = 1 To nColumns - 1
                    MyBase.Items.Item(m).SubItems.Add("")
                Next
            Next
    End Sub

    ''' <summary>
    ''' Decimal values of the standard Win32 horizontal and vertical scroll messages.
    ''' </summary>
    Const WM_HSCROLL As Int32 = 276
    Const WM_VSCROLL As Int32 = 277

    Protected Overrides Sub WndProc(ByRef msg As System.Windows.Forms.Message)
            ' Focus is taken before the message is handled. Every message, scroll or not, still
            ' reaches the base WndProc.
            If msg.Msg = WM_VSCROLL Or msg.Msg = WM_HSCROLL Then
                Me.Focus()
            End If
            MyBase.WndProc(msg)
    End Sub


#Region "Item Property"
    ''' <summary>
    ''' Throws when the row has no subitem at col.
    ''' </summary>
    Public Sub SetCell(ByVal row As Integer, ByVal col As Integer, ByVal setText As String)
            MyBase.Items(row).SubItems(col).Text = setText
    End Sub

    Public Function GetCell(ByVal row As Integer, ByVal col As Integer) As String
            ' A row can have fewer subitems than there are columns, for example a row created
            ' before AddColumn ran. Reading that column gives "" instead of throwing, but the row
            ' index must still be valid.
            If MyBase.Items(row).SubItems.Count > col Then
                ' The text is trimmed, so a cell set to " a " reads back as "a".
                Return Trim(MyBase.Items(row).SubItems(col).Text)
            Else
                Return ""
            End If
    End Function

    Public Sub DelCell(ByVal row As Integer, ByVal col As Integer)
            ' Unlike GetCell, there is no count check here, so a missing subitem throws.
            MyBase.Items(row).SubItems(col).Text = ""
    End Sub


#End Region

#Region "Row Function"
    Public Sub DelRow(ByVal row As Integer)
            ' Every later row's index drops by one after the removal.
            MyBase.Items(row).Remove()
    End Sub

    Public Sub AddRow()
            Dim lvItem As New ListViewItem("")
            MyBase.Items.Add(lvItem)
            Dim n As Integer
            ' Pads the new row to the current column count, the same way the constructors do.
            For n = 1 To MyBase.Columns.Count - 1
                lvItem.SubItems.Add("")
            Next
    End Sub

    ''' <summary>
    ''' row + 1 may equal Items.Count, which appends the row.
    ''' </summary>
    Public Sub InsertRow(ByVal row As Integer, ByVal insertAfter As Boolean)
            Dim lvItem As New ListViewItem("")
            ' True indeicates after actively selected row and false indicates before selected row
            If insertAfter = True Then
                ' With insertAfter, the new row lands below the given row. Otherwise it takes the
                ' row's index and pushes that row down.
                MyBase.Items.Insert(row + 1, lvItem)
            Else
                MyBase.Items.Insert(row, lvItem)
            End If
            Dim n As Integer
            For n = 1 To MyBase.Columns.Count - 1
                lvItem.SubItems.Add("")
            Next
    End Sub
#End Region

#Region "Column Function"
    Public Sub AddColumn()
            ' Existing rows get no subitem for the new column. GetCell returns "" for them, while
            ' SetCell throws until a subitem exists.
            MyBase.Columns.Add("", -1, HorizontalAlignment.Left)

    End Sub

    Public Sub AddColumn(ByVal ColumnName As String)
            MyBase.Columns.Add(ColumnName, -1, HorizontalAlignment.Left)
    End Sub

    Public Sub DelColumn(ByVal col As Integer)
            ' Only the header collection is changed here. No row's subitems are touched.
            MyBase.Columns.Remove(MyBase.Columns(col))
    End Sub

    Public Sub SetColHeader(ByVal col As Integer, ByVal ColumnName As String)
            MyBase.Columns(col).Text = ColumnName
    End Sub

    Public Function GetColHeader(ByVal col As Integer)
            Return MyBase.Columns(col).Text
    End Function

#End Region

#Region "Find Function"

    ''' <summary>
    ''' Walks the columns, adding up widths until X falls inside one, and returns that column's
    ''' index. For example, with widths 50, 80, 60, Bounds.X 0 and X 100: 100 is greater than 50, so
    ''' z becomes 1; 100 is at most 130, so the result is 1. An X past the last column returns
    ''' Cols.Count.
    ''' </summary>
    Public Function _FindColumn(ByVal X As Integer, ByRef Cols As ListView.ColumnHeaderCollection) As Integer
            Dim z As Integer = 0
            Dim o As Object
            Dim n As Integer = 0
            ' With no items there is no offset, and X is measured from the control's left edge.
            If MyBase.Items.Count > 0 Then X = X - MyBase.Items(0).Bounds.X
            For Each o In Cols
                ' The width is read through late binding on Object.
                If X <= (n + o.width) Then Exit For
                n = n + o.width
                z = z + 1
            Next
            Return z
    End Function

    ''' <summary>
    ''' Returns the index of the first item whose vertical bounds contain Y, or Items.Count if none
    ''' does. Both edges are inclusive, so a Y on the line between two rows matches the upper row.
    ''' </summary>
    Public Function _FindRow(ByVal Y As Integer, ByVal Items As ListView.ListViewItemCollection) As Integer

            Dim z As Integer = 0
            Dim o As Object
            For Each o In Items
                If (Y >= o.Bounds.Y) And (Y <= o.Bounds.Y + o.Bounds.Height) Then Exit For
                z = z + 1
            Next
            Return z
    End Function
    ''' <summary>
    ''' Uses the same containment test as _FindRow but returns the item itself, or Nothing when Y
    ''' hits no row.
    ''' </summary>
    Public Function _FindItem(ByVal Y As Integer, ByVal Items As ListView.ListViewItemCollection) As ListViewItem
            Dim o As Object = Nothing
            For Each o In Items
                If (Y >= o.Bounds.Y) And (Y <= o.Bounds.Y + o.Bounds.height) Then Return o
            Next
            Return Nothing
    End Function
    ''' <summary>
    ''' The reverse of _FindColumn: returns the left pixel edge of the column at index X. For
    ''' example, widths 50, 80, 60 and X = 2 give 130 plus the first item's Bounds.X. An X at or
    ''' past Cols.Count gives the total width.
    ''' </summary>
    Public Function _FindX(ByVal X As Integer, ByVal Cols As ListView.ColumnHeaderCollection) As Integer
            Dim z As Integer = 0
            Dim i As Integer = 0

            For i = 0 To Cols.Count - 1
                If X = i Then Exit For
                z = z + Cols(i).Width
            Next
            If MyBase.Items.Count > 0 Then z = z + MyBase.Items(0).Bounds.X
            Return z

    End Function


#End Region

    ''' <summary>
    ''' Each argument is a percentage of the control's current width. The / operator divides in
    ''' floating point, and the result is converted to the Integer Width. For example, Width 400
    ''' with n1 = 25 sets column 0 to 100. The control needs at least as many columns as there are
    ''' arguments.
    ''' </summary>
    Public Sub ArrangeColumns(ByVal n1 As Object, ByVal n2 As Object)
            With Me
                .Columns(0).Width = (Me.Width * n1) / 100
                .Columns(1).Width = (Me.Width * n2) / 100
            End With
    End Sub

    Public Sub ArrangeColumns(ByVal n1 As Object, ByVal n2 As Object, ByVal n3 As Object)
            With Me
                .Columns(0).Width = (Me.Width * n1) / 100
                .Columns(1).Width = (Me.Width * n2) / 100
                .Columns(2).Width = (Me.Width * n3) / 100
            End With
    End Sub

    Public Sub ArrangeColumns(ByVal n1 As Object, ByVal n2 As Object, ByVal n3 As Object, ByVal n4 As Object)
            With Me
                .Columns(0).Width = (Me.Width * n1) / 100
                .Columns(1).Width = (Me.Width * n2) / 100
                .Columns(2).Width = (Me.Width * n3) / 100
                .Columns(3).Width = (Me.Width * n4) / 100
            End With
    End Sub

    Public Sub ArrangeColumns(ByVal n1 As Object, ByVal n2 As Object, ByVal n3 As Object, ByVal n4 As Object, ByVal n5 As Object)
            With Me
                .Columns(0).Width = (Me.Width * n1) / 100
                .Columns(1).Width = (Me.Width * n2) / 100
                .Columns(2).Width = (Me.Width * n3) / 100
                .Columns(3).Width = (Me.Width * n4) / 100
                .Columns(4).Width = (Me.Width * n5) / 100
            End With
    End Sub

    Public Sub ArrangeColumns(ByVal n1 As Object, ByVal n2 As Object, ByVal n3 As Object, ByVal n4 As Object, ByVal n5 As Object, ByVal n6 As Object)
            With Me
                .Columns(0).Width = (Me.Width * n1) / 100
                .Columns(1).Width = (Me.Width * n2) / 100
                .Columns(2).Width = (Me.Width * n3) / 100
                .Columns(3).Width = (Me.Width * n4) / 100
                .Columns(4).Width = (Me.Width * n5) / 100
                .Columns(5).Width = (Me.Width * n6) / 100
            End With
    End Sub

    Public Sub ArrangeColumns(ByVal n1 As Object, ByVal n2 As Object, ByVal n3 As Object, ByVal n4 As Object, ByVal n5 As Object, ByVal n6 As Object, ByVal n7 As Object)
            With Me
                .Columns(0).Width = (Me.Width * n1) / 100
                .Columns(1).Width = (Me.Width * n2) / 100
                .Columns(2).Width = (Me.Width * n3) / 100
                .Columns(3).Width = (Me.Width * n4) / 100
                .Columns(4).Width = (Me.Width * n5) / 100
                .Columns(5).Width = (Me.Width * n6) / 100
                .Columns(6).Width = (Me.Width * n7) / 100
            End With
    End Sub

    ''' <summary>
    ''' Sets nine columns, following the same rule as the shorter overloads.
    ''' </summary>
    Public Sub ArrangeColumns(ByVal n1 As Object, ByVal n2 As Object, ByVal n3 As Object, ByVal n4 As Object, ByVal n5 As Object, ByVal n6 As Object, ByVal n7 As Object, ByVal n8 As Object, ByVal n9 As Object)

            With Me
                .Columns(0).Width = (Me.Width * n1) / 100
                .Columns(1).Width = (Me.Width * n2) / 100
                .Columns(2).Width = (Me.Width * n3) / 100
                .Columns(3).Width = (Me.Width * n4) / 100
                .Columns(4).Width = (Me.Width * n5) / 100
                .Columns(5).Width = (Me.Width * n6) / 100
                .Columns(6).Width = (Me.Width * n7) / 100
                .Columns(7).Width = (Me.Width * n8) / 100
                .Columns(8).Width = (Me.Width * n9) / 100
            End With
    End Sub

    Private Sub BasicListView_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
            ' Enter with at least one selected row runs OnDoubleClick, so DoubleClick handlers
            ' fire as if the row had been double-clicked. The KeyPressEventArgs is passed on as
            ' the EventArgs.
            If e.KeyChar = ChrW(Keys.Enter) And MyBase.SelectedItems.Count > 0 Then
                Me.OnDoubleClick(e)
            End If

    End Sub
    End Class
End Namespace
