Imports System.ComponentModel

''' <summary>
''' Journal entry form for asset transfers, built on JournalEntryFrm.
''' </summary>
Public Class AssetTransferFrm

    Private Shared s As AssetTransferFrm

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        AccountList = New TAccountList
        transDB = New AccessDB
        ObjectType = "A"

        ' Add any initialization after the InitializeComponent() call.
        InitializeForm()

        Button4.Visible = False
        ' Every constructed instance replaces the shared one, so getSingletonObject returns the
        ' most recently created form.
        s = Me
    End Sub

    Friend Shared Function getSingletonObject() As AssetTransferFrm
        If IsNothing(s) Then
            s = New AssetTransferFrm
            Return s
        Else
            Return s
        End If
    End Function

End Class
