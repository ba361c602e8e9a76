Imports ExcelHost

' The dialogs are modal and the add-in is loaded once per process: no test runs beside another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The add-in, loaded once through the host stand-in as its start does, on a workbook of its own,
''' with avo.ini written where the add-in reads it and the document store in a temporary folder.
''' </summary>
Friend Module Host

    Public ReadOnly Store As String = Path.Combine(Path.GetTempPath(), "MiridorTests", "Intradoc")
    Public ReadOnly Window As HostWindow = Load()

    Public ReadOnly AddIn As ThisAddIn = DirectCast(Window.AddIn, ThisAddIn)

    Public Sub WriteIni(ByVal server As String)
        Dim iniPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "DordeRex", "Miridor", "avo.ini")
        Directory.CreateDirectory(Path.GetDirectoryName(iniPath))
        File.WriteAllLines(iniPath, {"[Server]", "Name=" & server, "[Settings]", "User=tester", "SysDep=Finance", "SysYear=2026", "Lg=EN", "[Intradoc]", "Store=" & Store})
    End Sub

    Private Function Load() As HostWindow
        Dim workbook As String = Path.Combine(Path.GetTempPath(), "MiridorTests", "Budget.xlsx")
        Directory.CreateDirectory(Path.GetDirectoryName(workbook))
        File.WriteAllText(workbook, "budget")
        WriteIni("localhost")
        Dim hostWindow As New HostWindow(GetType(ThisAddIn).Assembly.Location, workbook)
        hostWindow.Show()
        Return hostWindow
    End Function

    Public Sub Click(ByVal buttonId As String)
        DirectCast(Window.Controls.Find(buttonId, True).Single(), Button).PerformClick()
    End Sub

End Module

''' <summary>
''' Answers the modal dialogs that the add-in opens, in turn: each step gets the newest modal form once it
''' shows; a dialog with no step left is closed. Seen names the type of each dialog met.
''' </summary>
Friend Class Dialogs
    Implements IDisposable

    Public ReadOnly Seen As New List(Of String)
    Private ReadOnly steps As Queue(Of Action(Of Form))
    Private last As Form

    Public Sub New(ByVal ParamArray steps() As Action(Of Form))
        Me.steps = New Queue(Of Action(Of Form))(steps)
        AddHandler Application.Idle, AddressOf OnIdle
    End Sub

    Private Sub OnIdle(ByVal sender As Object, ByVal e As EventArgs)
        Dim dialog As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal)
        If dialog Is Nothing OrElse dialog Is last Then Return
        last = dialog
        Seen.Add(dialog.GetType().Name)
        If steps.Count > 0 Then steps.Dequeue()(dialog) Else dialog.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.Idle, AddressOf OnIdle
    End Sub

End Class
