Namespace Global.Miridor.Addins.Intradoc

    ''' <summary>
    ''' Lists the store's documents whose extension is one of a ";"-separated list; Open sets FullPath
    ''' to the chosen one's full path, Cancel leaves it empty.
    ''' </summary>
    Public Class FrmOpenDoc
        Inherits Form

        ''' <summary>
        ''' Worked out once in the constructor from avo.ini, then used both to list the files and to
        ''' rebuild the full path in btnOpen_Click, so both always point at the same folder even if
        ''' avo.ini changes while the dialog is open.
        ''' </summary>
        Private ReadOnly _folder As String
        Private ReadOnly lstDocuments As New ListBox
        Private ReadOnly btnOpen As New Button
        Private ReadOnly btnCancel As New Button

        Public Property FullPath As String = ""

        ' Only sysDep, sysYear and extensions are used; the other parameters keep their place for callers.
        Public Sub New(ByVal user As String, ByVal application As String, ByVal sysDep As String, ByVal sysYear As String, ByVal lg As String, ByVal reserved As Object, ByVal extensions As String)
            ' If avo.ini has no Store under [Intradoc], GetValue gives Nothing and Path.Combine
            ' throws ArgumentNullException, so the dialog is never built.
            _folder = DocumentStore.Folder(sysDep, sysYear)

            Text = "Open from Intradoc"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(360, 250)

            lstDocuments.Sorted = True
            lstDocuments.SetBounds(12, 12, 336, 190)
            ' A department or year folder that does not exist yet gives an empty list instead of
            ' an exception.
            If Directory.Exists(_folder) Then
                ' Path.GetExtension keeps the leading dot and the comparison ignores case, so with
                ' ".xlsx;.xls" the files a.xlsx and b.XLS are listed and c.docx is not.
                Dim allowed As String() = extensions.Split(";"c)
                For Each file As String In Directory.GetFiles(_folder)
                    If allowed.Contains(Path.GetExtension(file), StringComparer.OrdinalIgnoreCase) Then
                        ' Only the file name is shown, sorted. btnOpen_Click joins it back onto
                        ' _folder.
                        lstDocuments.Items.Add(Path.GetFileName(file))
                    End If
                Next
            End If
            btnOpen.Text = "Open"
            btnOpen.SetBounds(192, 214, 75, 25)
            btnCancel.Text = "Cancel"
            btnCancel.DialogResult = DialogResult.Cancel
            btnCancel.SetBounds(273, 214, 75, 25)
            ' btnOpen has no DialogResult of its own, so the dialog closes only when the handler
            ' sets one.
            AddHandler btnOpen.Click, AddressOf btnOpen_Click

            AcceptButton = btnOpen
            CancelButton = btnCancel
            Controls.AddRange(New Control() {lstDocuments, btnOpen, btnCancel})
        End Sub

        Private Sub btnOpen_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' With nothing selected, Open does nothing and the dialog stays open with FullPath
            ' still "".
            If lstDocuments.SelectedItem Is Nothing Then
                Return
            End If
            FullPath = Path.Combine(_folder, lstDocuments.SelectedItem.ToString())
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
