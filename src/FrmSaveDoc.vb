Namespace Global.Miridor.Addins.Intradoc

    ''' <summary>
    ''' Saves a copy of a document (here the active workbook) into the store, under the name typed in.
    ''' </summary>
    Public Class FrmSaveDoc
        Inherits Form

        Private ReadOnly _sysDep As String
        Private ReadOnly _sysYear As String
        Private ReadOnly _document As Object
        Private ReadOnly txtName As New TextBox
        Private ReadOnly btnSave As New Button
        Private ReadOnly btnCancel As New Button

        ' Only sysDep, sysYear and document are used; the other parameters keep their place for callers.
        Public Sub New(ByVal reference As String, ByVal userCode As String, ByVal application As String, ByVal sysDep As String, ByVal sysYear As String, ByVal lg As String, ByVal document As Object, ByVal reserved1 As Boolean,
                       ByVal reserved2 As Object, ByVal reserved3 As Object, ByVal reserved4 As Object, ByVal reserved5 As Object, ByVal reserved6 As Object, ByVal reserved7 As Object, ByVal reserved8 As Object, ByVal reserved9 As Boolean)
            ' Only department and year are kept; the store folder is looked up at save time, so
            ' avo.ini is read when Save is clicked, not when the dialog opens.
            _sysDep = sysDep
            _sysYear = sysYear
            ' Held as Object, so Name and SaveCopyAs are bound late: any object with those members
            ' works, and a missing one fails only when it is called.
            _document = document

            Text = "Save to Intradoc"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(360, 90)

            Dim lblName As New Label
            lblName.Text = "Name:"
            lblName.SetBounds(12, 15, 50, 20)
            ' The suggested name is the document's own name, such as "Budget.xlsx" for the test
            ' workbook.
            txtName.Text = document.Name
            txtName.SetBounds(68, 12, 280, 20)
            btnSave.Text = "Save"
            btnSave.SetBounds(192, 52, 75, 25)
            btnCancel.Text = "Cancel"
            btnCancel.DialogResult = DialogResult.Cancel
            btnCancel.SetBounds(273, 52, 75, 25)
            AddHandler btnSave.Click, AddressOf btnSave_Click

            AcceptButton = btnSave
            CancelButton = btnCancel
            Controls.AddRange(New Control() {lblName, txtName, btnSave, btnCancel})
        End Sub

        Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Trimming turns a name of only spaces, such as " ", into "", which is refused with a
            ' message. The dialog stays open and nothing is created in the store.
            Dim name As String = txtName.Text.Trim()
            If name = "" Then
                MessageBox.Show("Type a name for the document.", Text)
                Return
            End If
            Dim folder As String = DocumentStore.Folder(_sysDep, _sysYear)
            ' Creates the missing department and year folders, and does nothing when they already
            ' exist.
            Directory.CreateDirectory(folder)
            _document.SaveCopyAs(Path.Combine(folder, name))
            ' DialogResult is set only after SaveCopyAs returns, so a copy that throws leaves the
            ' dialog open.
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
