Option Strict Off
Option Explicit On

Imports System
Imports System.Data.OleDb
Imports ICSharpCode.SharpZipLib

Partial Public Class MainFrm
    Inherits System.Windows.Forms.Form
	''' <summary>
	''' Public, unlike most fields here, so code outside this assembly can reach the status bar.
	''' Narrowing it to Friend breaks any such caller.
	''' </summary>
	Public WithEvents StatusBar1 As StatusBar
    ''' <summary>
    ''' Public for the same reason as StatusBar1.
    ''' </summary>
    Public WithEvents Panel1 As System.Windows.Forms.Panel

End Class
