' Defines the application's main window. It starts the program through Main, holds references to
' the MDI child forms and the designer's menus and toolbar controls, and controls how the window
' closes. When Windows sends WM_CLOSE, WndProc raises the MainFrmCloseEvent flag and asks
' CloseMDIChildren to close the children. The close goes ahead only if that call returns True. The
' constructor runs its setup steps in a fixed order and stores the finished instance in the shared
' field s. Option Strict Off allows late binding and implicit narrowing conversions throughout the
' class.
Option Strict Off
Option Explicit On 
Imports System
Imports System.Data
Imports System.ComponentModel
Imports System.Windows.Forms


Partial Public Class MainFrm
  Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

  ''' <summary>
  ''' Win32 entry points that take a native window handle. nCmdShow is one of the standard show
  ''' commands, and both calls return the raw BOOL result as an Integer.
  ''' </summary>
  Private Declare Function ShowWindow Lib "user32" (ByVal hwnd As IntPtr, ByVal nCmdShow As Integer) As Integer
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As IntPtr) As Integer

    ''' <summary>
    ''' One reference per kind of child form, declared WithEvents so that handlers with Handles
    ''' clauses attach automatically when a form is assigned. Each field is Nothing until something
    ''' assigns it.
    ''' </summary>
    Private WithEvents IncomingMDIChild As IncomingFrm
    Private WithEvents OutgoingMDIChild As OutgoingFrm
    Private WithEvents ReportMDIChild As ReportFrm
    Private WithEvents SetupMDIChild As SetupForm
    Private WithEvents AssetTransferMDIChild As AssetTransferFrm
    Private WithEvents GeneralJournalMDIChild As GeneralJournalFrm
    Private WithEvents NavigatorMDIChild As CompanyNavigatorFrm
    ''' <summary>
    ''' Public, unlike most of the neighbouring child references, so code outside this class can
    ''' reach the print child directly.
    ''' </summary>
    Public WithEvents CRPrintMDIChild As crPrint
    Private WithEvents TaskListMDIChild As TaskFrm
  ''' <summary>
  ''' Also Public, so other classes can reach the search child without going through this form.
  ''' </summary>
  Public WithEvents SearchMDIChild As SearchTransactionsFrm
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem56 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton8 As System.Windows.Forms.ToolBarButton

  ''' <summary>
  ''' Created empty along with the form, so it exists with no rows or columns before any code fills
  ''' it.
  ''' </summary>
  Private CompanyTable As New DataTable
  Private AccountList As TAccountList
  ''' <summary>
  ''' Holds the most recently constructed MainFrm. It is assigned only at the very end of New, so
  ''' code that reads it during construction still sees the previous value, which is Nothing on the
  ''' first construction.
  ''' </summary>
  Private Shared s As MainFrm

  Private ToolBarHeight As Integer
  Private UnNormalDPI As Boolean


  Friend WithEvents MenuItem55 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem58 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem36 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem53 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton9 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem

    Private tMainFrmCloseEvent As Boolean = False
    Friend WithEvents MenuItem49 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton10 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem32 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem33 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem34 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Holds the Win32 WM_CLOSE message id (&amp;H10) that WndProc compares against m.Msg. It is an
    ''' instance field rather than a constant, so it could be changed at run time.
    ''' </summary>
    Private WM_CLOSE As Integer = 16
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem38 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents MenuItem44 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem45 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem59 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem46 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem31 As System.Windows.Forms.MenuItem
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem40 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem41 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem42 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem48 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem60 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem61 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem62 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem63 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem43 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem50 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem35 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem51 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem64 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem65 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem66 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton11 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton12 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem54 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem57 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem39 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem67 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem68 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem69 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem70 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem71 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem72 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem73 As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem74 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem75 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem76 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem77 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu2 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
  Friend WithEvents TextBox1 As CustomGridView.MyTextBox
  Friend WithEvents MenuItem52 As System.Windows.Forms.MenuItem
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents ToolBarButton14 As System.Windows.Forms.ToolBarButton
  Friend WithEvents ToolBarButton13 As System.Windows.Forms.ToolBarButton
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
  Friend WithEvents MenuItem81 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem80 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem79 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem78 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem47 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem37 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem28 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem27 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
#End Region

  ''' <summary>
  ''' Windows Forms needs a single-threaded apartment for COM-based features such as the common file
  ''' dialogs.
  ''' </summary>
  <STAThread()> _
  Public Shared Sub Main()
    ' Runs the message loop until this form closes, so the process ends when the main window is
    ' gone.
    Application.Run(New MainFrm)
  End Sub

  ''' <summary>
  ''' Shared with the child forms' closing handlers: it is True while the main window is closing
  ''' them, and False otherwise.
  ''' </summary>
  Public Property MainFrmCloseEvent() As Boolean
    Get
      Return tMainFrmCloseEvent
    End Get
    Set(ByVal Value As Boolean)
      tMainFrmCloseEvent = Value
    End Set
  End Property

  ''' <summary>
  ''' Receives every message sent to the main window before the base form handles it. On a first
  ''' WM_CLOSE the flag is False, so WndProc sets it and calls CloseMDIChildren. A True result falls
  ''' through to MyBase.WndProc, which closes the form with the flag still set. A False result
  ''' clears the flag and returns, so the base class never sees the message and the form stays open.
  ''' </summary>
  Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
    If m.Msg = WM_CLOSE Then
      ' A child that hides itself while the flag is set closes this form again, and Mono asks
      ' every child, hidden ones too, on each close. So the children are closed first, one at a
      ' time as File > Exit does; a close they ask for meanwhile is left to this one, and a child
      ' that stays open cancels it.
      If MainFrmCloseEvent Then Return
      ' The flag is set before the children are closed so that their closing handlers see it.
      MainFrmCloseEvent = True
      If Not CloseMDIChildren() Then
        MainFrmCloseEvent = False
        Return
      End If
    Else
      ' Any other message clears the flag, so it stays set only until the next non-close message
      ' reaches this window. As a result, a close that was cancelled or swallowed does not block a
      ' later close.
      MainFrmCloseEvent = False
    End If
    ' Only messages that are not WM_CLOSE, and WM_CLOSE after every child has closed, reach the
    ' default handling.
    MyBase.WndProc(m)
  End Sub

  Sub New()
    MyBase.New()

    ' Runs before InitializeComponent, while every designer control field is still Nothing, so it
    ' cannot use any of them.
    RegistrationFormModeDetect()

    'Required by the Windows Form Designer
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call
    InitializeChildren()

    ' Published last so that s never points at a form whose controls or children are still being
    ' built.
    s = Me

  End Sub

  'Form overrides dispose to clean up the component list.
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    ' disposing is False when the call comes from finalization; in that case only the base class
    ' runs, because managed objects must not be touched then.
    If disposing Then
      ' components is Nothing when the designer created no components that need a container.
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
  Friend WithEvents ListView1 As CustomGridView.ComboboxListView
  Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem29 As System.Windows.Forms.MenuItem
  Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
  Friend WithEvents OpenFileDialog1 As System.windows.forms.OpenFileDialog
  Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
  Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
  Friend WithEvents ToolBarButton2 As System.Windows.Forms.ToolBarButton
  Friend WithEvents ToolBarButton3 As System.Windows.Forms.ToolBarButton
  Friend WithEvents ToolBarButton5 As System.Windows.Forms.ToolBarButton
  Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
  Friend WithEvents ToolBarButton6 As System.Windows.Forms.ToolBarButton
  Friend WithEvents ToolBarButton7 As System.Windows.Forms.ToolBarButton
  Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
  Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
  ''' <summary>
  ''' Public so other classes can read or update the status bar directly.
  ''' </summary>
  Public WithEvents StatusBar1 As StatusBar
  ''' <summary>
  ''' Public for the same reason, giving outside code direct access to this panel.
  ''' </summary>
  Public WithEvents Panel1 As System.Windows.Forms.Panel

End Class
