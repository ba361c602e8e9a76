Imports Microsoft.Win32

''' <summary>
''' The alert shown at start-up when the server can't be reached: the add-in works off-line.
''' Ticking "Do not show this again" sets showOfflineAlert, which ShowCustomMessageBox reads.
''' </summary>
Public Class formOffLine
    Inherits Form

    Private ReadOnly chkDontShow As New CheckBox
    Private ReadOnly btnOk As New Button

    Public Sub New()
        Text = "Miridor"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(360, 120)

        Dim lblMessage As New Label
        lblMessage.Text = "The Miridor server can't be reached. The add-in works off-line."
        lblMessage.SetBounds(12, 12, 336, 36)
        chkDontShow.Text = "Do not show this again"
        chkDontShow.SetBounds(12, 52, 336, 24)
        btnOk.Text = "OK"
        btnOk.DialogResult = DialogResult.OK
        btnOk.SetBounds(273, 84, 75, 25)

        AcceptButton = btnOk
        Controls.AddRange(New Control() {lblMessage, chkDontShow, btnOk})
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        If chkDontShow.Checked Then
            Registry.SetValue("HKEY_CURRENT_USER\Software\DordeRex", "showOfflineAlert", "False")
        End If
        MyBase.OnFormClosed(e)
    End Sub

End Class
