Imports BelnoNor.BAL

Namespace CustomGridView
Partial Class ComboboxListView
    Inherits BasicListView

    Friend WithEvents cbCombobox As TAccountHeader
    Friend WithEvents cbTextbox As MyTextBox
    Friend WithEvents cbButton As MyButton
    Friend WithEvents cbCheckBox As MyCheckBox
    Friend WithEvents cbContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents cbBoxContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cbCombobox = New TAccountHeader
        Me.cbTextbox = New MyTextBox
        Me.cbButton = New MyButton
        Me.cbCheckBox = New MyCheckBox
        Me.SuspendLayout()
        '
        'cbCombobox
        '
        Me.cbCombobox.Visible = False
        Me.cbCombobox.Name = "cbCombobox"
        Me.cbCombobox.TabIndex = 0
        Me.cbCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cbCombobox.MaxLength = 30
        '
        'cbContextMenu
        '
        Me.cbContextMenu = New System.Windows.Forms.ContextMenu
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItem7.Text = "Edit"
        Me.cbContextMenu.MenuItems.Add(Me.MenuItem7)
        Me.cbContextMenu.MenuItems.Add("-")
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem1.Text = "Delete Line"
        Me.cbContextMenu.MenuItems.Add(Me.MenuItem1)
        '-- 04/28
        '-- Texts in the menu items should be dynamiclly set when user right click
        Me.cbContextMenu.MenuItems.Add("-")
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MenuItem8.Text = "Move Up"
        Me.cbContextMenu.MenuItems.Add(Me.MenuItem8)
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.MenuItem9.Text = "Move Down"
        Me.cbContextMenu.MenuItems.Add(Me.MenuItem9)
        Me.ContextMenu = Me.cbContextMenu

        '
        'cbBoxContextMenu
        '
        Me.cbBoxContextMenu = New System.Windows.Forms.ContextMenu
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItem6.Text = "Undo Typing"
        Me.cbBoxContextMenu.MenuItems.Add(Me.MenuItem6)
        Me.cbBoxContextMenu.MenuItems.Add("-")
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem2.Text = "Cut"
        Me.cbBoxContextMenu.MenuItems.Add(Me.MenuItem2)
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem3.Text = "Copy"
        Me.cbBoxContextMenu.MenuItems.Add(Me.MenuItem3)
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem4.Text = "Paste"
        Me.cbBoxContextMenu.MenuItems.Add(Me.MenuItem4)
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.cbBoxContextMenu.MenuItems.Add("-")
        Me.MenuItem5.Text = "Delete Line"
        Me.cbBoxContextMenu.MenuItems.Add(Me.MenuItem5)


        '
        'cbTextbox
        '
        Me.cbTextbox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cbTextbox.BackColor = Color.LightGray

        Me.cbTextbox.Visible = False
        Me.cbTextbox.AcceptsTab = True
        Me.cbTextbox.ContextMenu = Me.cbBoxContextMenu
        Me.cbTextbox.MaxLength = 80
        Me.cbTextbox.BackColor = Color.LightCyan

        '
        'cbButton
        '
        Me.cbButton.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cbButton.Text = ""
        Me.cbButton.BackColor = Color.LightGray

        Me.cbButton.Visible = False
        '
        'cbCheckBox
        '
        Me.cbCheckBox.Text = ""
        Me.cbCheckBox.BackColor = Color.LightGray

        Me.cbCheckBox.Visible = False
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.cbCombobox, Me.cbTextbox, Me.cbButton, Me.cbCheckBox})
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
