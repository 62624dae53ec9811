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

#End Region

End Class
