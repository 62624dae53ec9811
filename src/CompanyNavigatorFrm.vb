''' <summary>
''' Shows a navigator window of clickable images and forwards every click to the main form's button
''' and transfer handlers, so it holds no actions of its own. One instance is shared through the
''' Shared field s, and closing only hides it, so the same form is reused along with its last normal
''' position and size. Each clickable plain image has a highlighted twin: moving over the plain
''' image swaps in the twin, and leaving the twin swaps back. Moving over the background image or
''' the form itself calls SetNoLight to show the plain images again.
''' </summary>
Public Class CompanyNavigatorFrm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'called from other modules to get access
    Friend Shared Function getSingletonObject() As CompanyNavigatorFrm

        ' Creates the form on the first request only. Because the Closing handler cancels every
        ' close, the hidden instance stays in s and later calls return it rather than a new one.
        If IsNothing(s) Then
            s = New CompanyNavigatorFrm
            Return s
        Else
            'form is already running so just make it the active window
            Return s
        End If

    End Function
    ''' <summary>
    ''' Filled lazily by getSingletonObject and never cleared in this class, so it keeps the one
    ''' shared instance.
    ''' </summary>
    Public Shared s As CompanyNavigatorFrm
    ''' <summary>
    ''' Saved only while the window is in Normal state, so closing while minimized or maximized
    ''' keeps the earlier values. VisibleChanged uses LastLocation to put back a form hidden while
    ''' minimized.
    ''' </summary>
    Public LastLocation As System.Drawing.Point
    Public LastSize As System.Drawing.Size

    Private Sub CompanyNavigatorFrm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The bounds of a minimized or maximized window are not the user's chosen ones, so they
        ' are skipped.
        If Me.WindowState = FormWindowState.Normal Then
            LastLocation = Me.Location
            LastSize = Me.Size
        End If
        'if the user decided to close the parent form
        If MainFrm.getSingletonObject.MainFrmCloseEvent = True Then
            'make this form invisible instead of closing it
            Me.Visible = False
            Me.DialogResult = DialogResult.None
            ' Cancel is set before the main form is asked to close, so this form stays alive and
            ' hidden while the main form's shutdown goes on.
            e.Cancel = True
            'now close the parent form
            MainFrm.getSingletonObject.Close()
        Else
            'make this form invisible instead of closing it
            Me.Visible = False
            Me.DialogResult = DialogResult.None
            e.Cancel = True
        End If
    End Sub

    Private Sub PictureBox2_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click, PictureBox8.Click
        ' Both the plain image and its highlighted twin arrive here and pass their own sender, so
        ' the main form's handler sees whichever image was clicked.
        MainFrm.getSingletonObject.Button1_Click(sender, e)
    End Sub

    Private Sub PictureBox3_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.Click, PictureBox9.Click
        MainFrm.getSingletonObject.Button2_Click(sender, e)
    End Sub

    Private Sub Transfer_PictureBoxes_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles PictureBox4.Click, PictureBox5.Click, PictureBox6.Click, PictureBox7.Click, PictureBox10.Click, _
    PictureBox11.Click, PictureBox12.Click, PictureBox13.Click
        ' Eight images, the four plain ones and their four highlighted twins, share the main
        ' form's transfer handler, and sender tells it which one was used.
        MainFrm.getSingletonObject.AssetTrans_Click(sender, e)
    End Sub

    Private Sub CompanyNavigatorFrm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        'if this is hidden while it is minimized then restore it to normal
        If Me.Visible = False AndAlso Me.WindowState = FormWindowState.Minimized Then
            ' A form hidden while minimized would come back minimized, so restoring Normal and
            ' LastLocation makes the next Show appear at the last saved normal position.
            Me.WindowState = FormWindowState.Normal
            Me.Location = LastLocation
        End If
    End Sub

    Private Sub CompanyNavigatorFrm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Centres the panel. For example, a client width of 801 and a panel width of 600 give 201
        ' / 2 = 100.5, and CInt rounds half to even, so Left becomes 100.
        Me.Panel1.Left = CInt((Me.ClientSize.Width - Me.Panel1.Width) / 2)
        Me.Panel1.Top = CInt((Me.ClientSize.Height - Me.Panel1.Height) / 2)
    End Sub

    Private Sub PictureBox2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseMove
        ' Once this image is hidden it gets no more mouse events, so the twin's MouseLeave handler
        ' is the one that swaps back.
        PictureBox2.Visible = False
        PictureBox8.Visible = True
    End Sub

    Private Sub PictureBox8_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox8.MouseLeave
        PictureBox2.Visible = True
        PictureBox8.Visible = False
    End Sub

    Private Sub PictureBox3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseMove
        PictureBox3.Visible = False
        PictureBox9.Visible = True
    End Sub

    Private Sub PictureBox9_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox9.MouseLeave
        PictureBox3.Visible = True
        PictureBox9.Visible = False
    End Sub

    Private Sub PictureBox4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox4.MouseMove
        PictureBox4.Visible = False
        PictureBox10.Visible = True
    End Sub

    Private Sub PictureBox10_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox10.MouseLeave
        PictureBox4.Visible = True
        PictureBox10.Visible = False
    End Sub

    Private Sub PictureBox5_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox5.MouseMove
        PictureBox5.Visible = False
        PictureBox11.Visible = True
    End Sub

    Private Sub PictureBox11_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox11.MouseLeave
        PictureBox5.Visible = True
        PictureBox11.Visible = False
    End Sub

    Private Sub PictureBox6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox6.MouseMove
        PictureBox6.Visible = False
        PictureBox12.Visible = True
    End Sub

    Private Sub PictureBox12_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox12.MouseLeave
        PictureBox6.Visible = True
        PictureBox12.Visible = False
    End Sub

    Private Sub PictureBox7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox7.MouseMove
        PictureBox7.Visible = False
        PictureBox13.Visible = True
    End Sub

    Private Sub PictureBox13_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox13.MouseLeave
        PictureBox7.Visible = True
        PictureBox13.Visible = False
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        ' The pointer being over the background image means no button is under it, so highlights
        ' are cleared.
        SetNoLight()
    End Sub

    Private Sub CompanyNavigatorFrm_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        SetNoLight()
    End Sub

    Private Sub CompanyNavigatorFrm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        SetNoLight()
    End Sub

    Private Sub PictureBox1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseLeave
        SetNoLight()
    End Sub

    ''' <summary>
    ''' Shows the six plain images and hides PictureBox8. The other twins are hidden only by their
    ''' own MouseLeave handlers.
    ''' </summary>
    Private Sub SetNoLight()
        PictureBox2.Visible = True
        PictureBox3.Visible = True
        PictureBox4.Visible = True
        PictureBox5.Visible = True
        PictureBox6.Visible = True
        PictureBox7.Visible = True

        PictureBox8.Visible = False
    End Sub
End Class
