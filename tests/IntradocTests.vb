Imports Miridor.Addins.Intradoc

''' <summary>
''' xUnit builds a new instance for each test, so the constructor below runs before every test.
''' </summary>
Public Class IntradocTests

    Private ReadOnly folder As String = Path.Combine(Host.Store, "Finance", "2026")

    Public Sub New()
        ' Each test starts with no store folder at all. The save test relies on this to show that
        ' a refused name creates nothing.
        If Directory.Exists(Host.Store) Then Directory.Delete(Host.Store, True)
    End Sub

    <Fact>
    Public Sub RibbonButtonsOpenTheirDialogs()
        Using dialogs As New Dialogs()
            ' With no steps given, Dialogs closes each dialog as soon as it shows, so each Click
            ' returns and Seen keeps the order the dialogs appeared in.
            Host.Click("btSaveIntradoc")
            Host.Click("btOpenIntradoc")
            Assert.Equal({"FrmSaveDoc", "FrmOpenDoc"}, dialogs.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub SaveRefusesAnEmptyNameThenWritesTheWorkbookIntoTheStore()
        Dim storeAfterEmptyName As Boolean
        ' Trace: FrmSaveDoc gets " ", which is refused, so a message box becomes the newest modal
        ' form and is closed. FrmSaveDoc is then the newest again and differs from last, so the
        ' third step gets it. That gives three entries in Seen.
        Using dialogs As New Dialogs(Sub(f) Save(f, " "),
                                     Sub(message) message.Close(),
                                     Sub(f)
                                         ' Checked between the two saves, to prove the refused
                                         ' name wrote nothing.
                                         storeAfterEmptyName = Directory.Exists(Host.Store)
                                         Save(f, "Copy.xlsx")
                                     End Sub)
            Host.Click("btSaveIntradoc")
            Assert.Equal(3, dialogs.Seen.Count)
        End Using
        Assert.False(storeAfterEmptyName)
        ' The stub's SaveCopyAs copies the workbook file, whose text Host wrote as "budget".
        Assert.Equal("budget", File.ReadAllText(Path.Combine(folder, "Copy.xlsx")))
    End Sub

    Private Shared Sub Save(ByVal dialog As Form, ByVal name As String)
        dialog.Controls.OfType(Of TextBox)().Single().Text = name
        ' FrmSaveDoc has a single TextBox, and its AcceptButton is Save.
        dialog.AcceptButton.PerformClick()
    End Sub

    <Fact>
    Public Sub OpenListsWorkbooksAndGivesTheChosenPathOrActivatesTheWorkbook()
        Directory.CreateDirectory(folder)
        For Each name As String In {"a.xlsx", "b.XLS", "c.docx"}
            File.WriteAllText(Path.Combine(folder, name), name)
        Next
        Dim opened As New List(Of FrmOpenDoc)
        Dim listed As String() = Nothing
        Using dialogs As New Dialogs(Sub(f)
                                         opened.Add(DirectCast(f, FrmOpenDoc))
                                         Dim list As ListBox = f.Controls.OfType(Of ListBox)().Single()
                                         listed = list.Items.Cast(Of String)().ToArray()
                                         list.SelectedItem = "b.XLS"
                                         f.AcceptButton.PerformClick()
                                     End Sub,
                                     Sub(message) message.Close(), ' Mono can't launch the document, and the add-in says so.
                                     Sub(f)
                                         opened.Add(DirectCast(f, FrmOpenDoc))
                                         ' The host's window shows no workbook until one is activated.
                                         Host.Window.Text = ""
                                         ' Cancel leaves FullPath at "".
                                         f.CancelButton.PerformClick()
                                     End Sub)
            Host.Click("btOpenIntradoc")
            Host.Click("btOpenIntradoc")
        End Using
        Assert.Equal({"a.xlsx", "b.XLS"}, listed)
        ' Each dialog is recorded in the order it opened: the first gives the full path of b.XLS,
        ' the cancelled one gives "".
        Assert.Equal({Path.Combine(folder, "b.XLS"), ""}, opened.Select(Function(f) f.FullPath))
        Assert.Equal("Budget.xlsx", Host.Window.Text)
    End Sub

End Class
