#Region "Imports"
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports System.ComponentModel
Imports System.EventArgs
Imports System.Windows.Forms
#End Region

Partial Public Class MainFrm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.MenuItem17 = New System.Windows.Forms.MenuItem
        Me.MenuItem18 = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.MenuItem20 = New System.Windows.Forms.MenuItem
        Me.MenuItem21 = New System.Windows.Forms.MenuItem
        Me.MenuItem22 = New System.Windows.Forms.MenuItem
        Me.MenuItem23 = New System.Windows.Forms.MenuItem
        Me.MenuItem24 = New System.Windows.Forms.MenuItem
        Me.MenuItem25 = New System.Windows.Forms.MenuItem
        Me.MenuItem26 = New System.Windows.Forms.MenuItem
        Me.MenuItem27 = New System.Windows.Forms.MenuItem
        Me.MenuItem28 = New System.Windows.Forms.MenuItem
        Me.MenuItem29 = New System.Windows.Forms.MenuItem
        Me.MenuItem30 = New System.Windows.Forms.MenuItem
        Me.MenuItem31 = New System.Windows.Forms.MenuItem
        Me.MenuItem32 = New System.Windows.Forms.MenuItem
        Me.MenuItem33 = New System.Windows.Forms.MenuItem
        Me.MenuItem34 = New System.Windows.Forms.MenuItem
        Me.MenuItem35 = New System.Windows.Forms.MenuItem
        Me.MenuItem36 = New System.Windows.Forms.MenuItem
        Me.MenuItem37 = New System.Windows.Forms.MenuItem
        Me.MenuItem38 = New System.Windows.Forms.MenuItem
        Me.MenuItem39 = New System.Windows.Forms.MenuItem
        Me.MenuItem40 = New System.Windows.Forms.MenuItem
        Me.MenuItem41 = New System.Windows.Forms.MenuItem
        Me.MenuItem42 = New System.Windows.Forms.MenuItem
        Me.MenuItem43 = New System.Windows.Forms.MenuItem
        Me.MenuItem44 = New System.Windows.Forms.MenuItem
        Me.MenuItem45 = New System.Windows.Forms.MenuItem
        Me.MenuItem46 = New System.Windows.Forms.MenuItem
        Me.MenuItem47 = New System.Windows.Forms.MenuItem
        Me.MenuItem48 = New System.Windows.Forms.MenuItem
        Me.MenuItem49 = New System.Windows.Forms.MenuItem
        Me.MenuItem50 = New System.Windows.Forms.MenuItem
        Me.MenuItem51 = New System.Windows.Forms.MenuItem
        Me.MenuItem52 = New System.Windows.Forms.MenuItem
        Me.MenuItem53 = New System.Windows.Forms.MenuItem
        Me.MenuItem54 = New System.Windows.Forms.MenuItem
        Me.MenuItem55 = New System.Windows.Forms.MenuItem
        Me.MenuItem56 = New System.Windows.Forms.MenuItem
        Me.MenuItem57 = New System.Windows.Forms.MenuItem
        Me.MenuItem58 = New System.Windows.Forms.MenuItem
        Me.MenuItem59 = New System.Windows.Forms.MenuItem
        Me.MenuItem60 = New System.Windows.Forms.MenuItem
        Me.MenuItem61 = New System.Windows.Forms.MenuItem
        Me.MenuItem62 = New System.Windows.Forms.MenuItem
        Me.MenuItem63 = New System.Windows.Forms.MenuItem
        Me.MenuItem64 = New System.Windows.Forms.MenuItem
        Me.MenuItem65 = New System.Windows.Forms.MenuItem
        Me.MenuItem66 = New System.Windows.Forms.MenuItem
        Me.MenuItem67 = New System.Windows.Forms.MenuItem
        Me.MenuItem68 = New System.Windows.Forms.MenuItem
        Me.MenuItem69 = New System.Windows.Forms.MenuItem
        Me.MenuItem70 = New System.Windows.Forms.MenuItem
        Me.MenuItem71 = New System.Windows.Forms.MenuItem
        Me.MenuItem72 = New System.Windows.Forms.MenuItem
        Me.MenuItem73 = New System.Windows.Forms.MenuItem
        Me.MenuItem74 = New System.Windows.Forms.MenuItem
        Me.MenuItem75 = New System.Windows.Forms.MenuItem
        Me.MenuItem76 = New System.Windows.Forms.MenuItem
        Me.MenuItem77 = New System.Windows.Forms.MenuItem
        Me.MenuItem78 = New System.Windows.Forms.MenuItem
        Me.MenuItem79 = New System.Windows.Forms.MenuItem
        Me.MenuItem80 = New System.Windows.Forms.MenuItem
        Me.MenuItem81 = New System.Windows.Forms.MenuItem
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.ContextMenu2 = New System.Windows.Forms.ContextMenu
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ListView2 = New System.Windows.Forms.ListView
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBox1 = New CustomGridView.MyTextBox
        Me.ListView1 = New CustomGridView.ComboboxListView
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.Button5 = New System.Windows.Forms.Button
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton2 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton3 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton4 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton5 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton6 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton7 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton8 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton9 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton10 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton11 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton12 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton13 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton14 = New System.Windows.Forms.ToolBarButton
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem14, Me.MenuItem22, Me.MenuItem2, Me.MenuItem3, Me.MenuItem4, Me.MenuItem5, Me.MenuItem6, Me.MenuItem23})
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem71, Me.MenuItem72, Me.MenuItem73, Me.MenuItem77, Me.MenuItem74, Me.MenuItem75, Me.MenuItem20, Me.MenuItem76})
        '
        'ContextMenu2
        '
        Me.ContextMenu2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem24, Me.MenuItem25})
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem8, Me.MenuItem9, Me.MenuItem15, Me.MenuItem10, Me.MenuItem44, Me.MenuItem45, Me.MenuItem13, Me.MenuItem12})
        Me.MenuItem1.Text = "&File"
        '
        'MenuItem2
        '
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem7, Me.MenuItem21, Me.MenuItem32, Me.MenuItem36, Me.MenuItem33, Me.MenuItem34, Me.MenuItem46, Me.MenuItem31})
        Me.MenuItem2.Text = "&Reports"
        '
        'MenuItem3
        '
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem26, Me.MenuItem69, Me.MenuItem29})
        Me.MenuItem3.Text = "&Setup"
        '
        'MenuItem4
        '
        Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem35, Me.MenuItem50, Me.MenuItem51})
        Me.MenuItem4.Text = "T&ools"
        '
        'MenuItem5
        '
        Me.MenuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem43, Me.MenuItem38, Me.MenuItem65, Me.MenuItem64})
        Me.MenuItem5.Text = "&View"
        '
        'MenuItem6
        '
        Me.MenuItem6.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem55, Me.MenuItem56, Me.MenuItem57, Me.MenuItem58})
        Me.MenuItem6.MdiList = True
        Me.MenuItem6.Text = "&Window"
        '
        'MenuItem7
        '
        Me.MenuItem7.Text = "General Journal"
        '
        'MenuItem8
        '
        Me.MenuItem8.Text = "&New Company..."
        '
        'MenuItem9
        '
        Me.MenuItem9.Text = "&Open Company..."
        '
        'MenuItem10
        '
        Me.MenuItem10.Text = "-"
        '
        'MenuItem11
        '
        Me.MenuItem11.Text = "&Incoming Funds"
        '
        'MenuItem12
        '
        Me.MenuItem12.Text = "E&xit"
        '
        'MenuItem13
        '
        Me.MenuItem13.Text = "-"
        '
        'MenuItem14
        '
        Me.MenuItem14.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem11, Me.MenuItem16, Me.MenuItem17, Me.MenuItem40, Me.MenuItem42, Me.MenuItem41})
        Me.MenuItem14.Text = "&Transactions"
        '
        'MenuItem15
        '
        Me.MenuItem15.Text = "&Close Company"
        '
        'MenuItem16
        '
        Me.MenuItem16.Text = "&Outgoing Funds"
        '
        'MenuItem17
        '
        Me.MenuItem17.Text = "&Transfers"
        '
        'MenuItem18
        '
        Me.MenuItem18.Text = "&Help Topics"
        '
        'MenuItem19
        '
        Me.MenuItem19.Text = "&About DoMy Accounting"
        '
        'MenuItem20
        '
        Me.MenuItem20.Text = "-"
        '
        'MenuItem21
        '
        Me.MenuItem21.Text = "General Ledger"
        '
        'MenuItem22
        '
        Me.MenuItem22.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem59, Me.MenuItem60, Me.MenuItem63, Me.MenuItem66, Me.MenuItem67, Me.MenuItem61, Me.MenuItem48, Me.MenuItem62, Me.MenuItem68, Me.MenuItem49})
        Me.MenuItem22.Text = "&Go"
        '
        'MenuItem23
        '
        Me.MenuItem23.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem18, Me.MenuItem53, Me.MenuItem52, Me.MenuItem54, Me.MenuItem19})
        Me.MenuItem23.Text = "&Help"
        '
        'MenuItem24
        '
        Me.MenuItem24.Text = "Company/Business Information"
        '
        'MenuItem25
        '
        Me.MenuItem25.Text = "Chart of Accounts"
        '
        'MenuItem26
        '
        Me.MenuItem26.Text = "Company/Business Information"
        '
        'MenuItem27
        '
        Me.MenuItem27.Text = "General Journal"
        '
        'MenuItem28
        '
        Me.MenuItem28.Text = "General Ledger"
        '
        'MenuItem29
        '
        Me.MenuItem29.Text = "Chart of Accounts"
        '
        'MenuItem30
        '
        Me.MenuItem30.Text = "Company/Business Information"
        '
        'MenuItem31
        '
        Me.MenuItem31.Text = "Modified/Deleted Transactions"
        '
        'MenuItem32
        '
        Me.MenuItem32.Text = "Trial Balance"
        '
        'MenuItem33
        '
        Me.MenuItem33.Text = "Income Statement"
        '
        'MenuItem34
        '
        Me.MenuItem34.Text = "Balance Sheet"
        '
        'MenuItem35
        '
        Me.MenuItem35.Text = "Task &Reminder"
        '
        'MenuItem36
        '
        Me.MenuItem36.Text = "-"
        '
        'MenuItem37
        '
        Me.MenuItem37.Text = "Trial Balance"
        '
        'MenuItem38
        '
        Me.MenuItem38.Checked = True
        Me.MenuItem38.Text = "&Shortcut Bar"
        '
        'MenuItem39
        '
        Me.MenuItem39.Text = "Chart of Accounts"
        '
        'MenuItem40
        '
        Me.MenuItem40.Text = "&General Journal"
        '
        'MenuItem41
        '
        Me.MenuItem41.Text = "&Delete Transaction"
        '
        'MenuItem42
        '
        Me.MenuItem42.Text = "-"
        '
        'MenuItem43
        '
        Me.MenuItem43.Checked = True
        Me.MenuItem43.Text = "&Toolbar"
        '
        'MenuItem44
        '
        Me.MenuItem44.Text = "&Backup..."
        '
        'MenuItem45
        '
        Me.MenuItem45.Text = "&Restore..."
        '
        'MenuItem46
        '
        Me.MenuItem46.Text = "-"
        '
        'MenuItem47
        '
        Me.MenuItem47.Text = "-"
        '
        'MenuItem48
        '
        Me.MenuItem48.Text = "Task List"
        '
        'MenuItem49
        '
        Me.MenuItem49.Text = "Find"
        '
        'MenuItem50
        '
        Me.MenuItem50.Text = "-"
        '
        'MenuItem51
        '
        Me.MenuItem51.Text = "&Calculator"
        '
        'MenuItem52
        '
        Me.MenuItem52.Text = "&Register..."
        '
        'MenuItem53
        '
        Me.MenuItem53.Text = "-"
        '
        'MenuItem54
        '
        Me.MenuItem54.Text = "-"
        '
        'MenuItem55
        '
        Me.MenuItem55.Text = "&Cascade"
        '
        'MenuItem56
        '
        Me.MenuItem56.Text = "Tile &Horizontal"
        '
        'MenuItem57
        '
        Me.MenuItem57.Text = "Tile &Vertical"
        '
        'MenuItem58
        '
        Me.MenuItem58.Text = "&Arrange Icons"
        '
        'MenuItem59
        '
        Me.MenuItem59.Text = "Incoming Funds"
        '
        'MenuItem60
        '
        Me.MenuItem60.Text = "Outgoing Funds"
        '
        'MenuItem61
        '
        Me.MenuItem61.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem27, Me.MenuItem28, Me.MenuItem37, Me.MenuItem47, Me.MenuItem78, Me.MenuItem79, Me.MenuItem80, Me.MenuItem81})
        Me.MenuItem61.Text = "Reports"
        '
        'MenuItem62
        '
        Me.MenuItem62.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem30, Me.MenuItem70, Me.MenuItem39})
        Me.MenuItem62.Text = "Setup"
        '
        'MenuItem63
        '
        Me.MenuItem63.Text = "Transfers"
        '
        'MenuItem64
        '
        Me.MenuItem64.Text = "Company &Navigator"
        '
        'MenuItem65
        '
        Me.MenuItem65.Text = "-"
        '
        'MenuItem66
        '
        Me.MenuItem66.Text = "General Journal"
        '
        'MenuItem67
        '
        Me.MenuItem67.Text = "-"
        '
        'MenuItem68
        '
        Me.MenuItem68.Text = "-"
        '
        'MenuItem69
        '
        Me.MenuItem69.Text = "-"
        '
        'MenuItem70
        '
        Me.MenuItem70.Text = "-"
        '
        'MenuItem71
        '
        Me.MenuItem71.Text = "General Journal"
        '
        'MenuItem72
        '
        Me.MenuItem72.Text = "General Ledger"
        '
        'MenuItem73
        '
        Me.MenuItem73.Text = "Trial Balance"
        '
        'MenuItem74
        '
        Me.MenuItem74.Text = "Income Statement"
        '
        'MenuItem75
        '
        Me.MenuItem75.Text = "Balance Sheet"
        '
        'MenuItem76
        '
        Me.MenuItem76.Text = "Modified/Deleted Transactions"
        '
        'MenuItem77
        '
        Me.MenuItem77.Text = "-"
        '
        'MenuItem78
        '
        Me.MenuItem78.Text = "Income Statement"
        '
        'MenuItem79
        '
        Me.MenuItem79.Text = "Balance Sheet"
        '
        'MenuItem80
        '
        Me.MenuItem80.Text = "-"
        '
        'MenuItem81
        '
        Me.MenuItem81.Text = "Modified/Deleted Transactions"
        '
        'ToolBar1
        '
        Me.ToolBar1.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ToolBarButton1, Me.ToolBarButton2, Me.ToolBarButton3, Me.ToolBarButton4, Me.ToolBarButton5, Me.ToolBarButton6, Me.ToolBarButton7, Me.ToolBarButton8, Me.ToolBarButton9, Me.ToolBarButton10, Me.ToolBarButton11, Me.ToolBarButton12, Me.ToolBarButton13, Me.ToolBarButton14})
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ImageList1
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        Me.ToolBarButton1.Text = "New"
        Me.ToolBarButton1.ToolTipText = "New Company"
        Me.ToolBarButton2.Text = "Open"
        Me.ToolBarButton2.ToolTipText = "Open Company"
        Me.ToolBarButton3.Text = "Incoming"
        Me.ToolBarButton3.ToolTipText = "Incoming Funds"
        Me.ToolBarButton4.Text = "Outgoing"
        Me.ToolBarButton4.ToolTipText = "Outgoing Funds"
        Me.ToolBarButton5.Text = "Transfers"
        Me.ToolBarButton6.Text = "Journal"
        Me.ToolBarButton6.ToolTipText = "General Journal"
        Me.ToolBarButton7.Text = "Reports"
        Me.ToolBarButton8.Text = "Tasks"
        Me.ToolBarButton8.ToolTipText = "Task List"
        Me.ToolBarButton9.Text = "Setup"
        Me.ToolBarButton9.ToolTipText = "Company/Business Information"
        Me.ToolBarButton10.Text = "Backup"
        Me.ToolBarButton11.Text = "Restore"
        Me.ToolBarButton12.Text = "Navigator"
        Me.ToolBarButton12.ToolTipText = "Company Navigator"
        Me.ToolBarButton13.Text = "Find"
        Me.ToolBarButton14.Text = "Help"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        '
        'ImageList2
        '
        Me.ImageList2.ImageSize = New System.Drawing.Size(16, 16)
        '
        'StatusBar1
        '
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1})
        Me.StatusBar1.ShowPanels = True
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.LightYellow
        Me.Panel1.Controls.Add(Me.ListView1)
        Me.Panel1.Controls.Add(Me.TextBox1)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.ListView2)
        Me.Panel1.Controls.Add(Me.Button5)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(160, 500)
        '
        'Button5
        '
        Me.Button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button5.Location = New System.Drawing.Point(138, 2)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(20, 20)
        Me.Button5.Text = "X"
        '
        'ListView2
        '
        Me.ListView2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView2.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView2.Location = New System.Drawing.Point(2, 24)
        Me.ListView2.MultiSelect = False
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Scrollable = False
        Me.ListView2.Size = New System.Drawing.Size(156, 164)
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(2, 190)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(0, 0)
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(4, 196)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 16)
        Me.Label4.Text = "Task List"
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.ForeColor = System.Drawing.Color.Gray
        Me.TextBox1.Location = New System.Drawing.Point(2, 214)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(156, 20)
        Me.TextBox1.Text = "Type in new task"
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListView1.Location = New System.Drawing.Point(2, 236)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(156, 262)
        Me.ColumnHeader2.Text = "Due Date"
        Me.ColumnHeader2.Width = 70
        Me.ColumnHeader3.Text = "Subject"
        Me.ColumnHeader3.Width = 80
        '
        'Splitter1
        '
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 500)
        '
        'MainFrm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.ToolBar1)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.Menu = Me.MainMenu1
        Me.Name = "MainFrm"
        Me.Text = "DoMy Accounting"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
