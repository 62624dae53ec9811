''' <summary>
''' The print preview window. One instance is reused for every report, so closing only hides it.
''' </summary>
Public Class crPrint

    ''' <summary>
    ''' Recorded on closing, and only while the window is Normal.
    ''' </summary>
    Public LastLocation As Point
    Public LastSize As Size

    ''' <summary>
    ''' Callers never call Show afterwards, so this makes the window visible itself.
    ''' </summary>
    Public Sub ShowCRByDataSet(ByVal table As DataTable, ByVal title As String, ByVal report As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        report.SetDataSource(table)
        crViewer.ReportSource = report
        Me.Text = title
        Me.Visible = True
    End Sub

    ''' <summary>
    ''' Closing is always cancelled and the form is only hidden. When the main window is the one
    ''' closing, its Close is called again after this form is out of the way.
    ''' </summary>
    Private Sub crPrint_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Me.WindowState = FormWindowState.Normal Then
            LastLocation = Me.Location
            LastSize = Me.Size
        End If
        Me.Visible = False
        Me.DialogResult = DialogResult.None
        e.Cancel = True
        If MainFrm.getSingletonObject().MainFrmCloseEvent Then
            MainFrm.getSingletonObject.Close()
        End If
    End Sub

End Class
