Namespace CustomGridView
    Partial Class BasicListView

#Region "Component Desiger"
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
            '
            'BasicListView1
            '
            Me.BackColor = System.Drawing.Color.Empty
            Me.FullRowSelect = True
            Me.LabelEdit = False
            Me.Scrollable = True
            Me.AllowDrop = False
            Me.GridLines = True
            Me.HideSelection = True
            Me.AllowColumnReorder = False
            Me.MultiSelect = False
            Me.HeaderStyle = ColumnHeaderStyle.Nonclickable
            Me.View = View.Details
        End Sub
#End Region

    End Class
End Namespace
