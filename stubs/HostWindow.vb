' Stand-in for Excel, the add-in's host, which can't run here: its start loads the add-in the way
' Excel does and shows a window titled with the workbook's name and holding the add-in's ribbon buttons.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools
Imports Microsoft.VisualStudio.Tools.Applications.Runtime

Public Class HostWindow
    Inherits Form

    Public ReadOnly AddIn As AddInBase
    Public Ribbon As IRibbonExtensibility

    Private ReadOnly ribbonBar As New FlowLayoutPanel

    ''' <summary>
    ''' Creates the class of the add-in's assembly marked with StartupObjectAttribute, then loads and starts it.
    ''' </summary>
    Public Sub New(ByVal addInPath As String, ByVal workbookPath As String)
        Dim workbook As New Excel.Workbook(Path.GetFullPath(workbookPath), Me)
        workbook.Activate()
        ribbonBar.Dock = DockStyle.Fill
        Controls.Add(ribbonBar)

        Dim services As New ServiceContainer()
        services.AddService(GetType(Excel.Application), New Excel.Application(workbook))
        Dim addInType As Type = Assembly.LoadFrom(addInPath).GetTypes().First(Function(t) t.IsDefined(GetType(StartupObjectAttribute), False))
        AddIn = DirectCast(Activator.CreateInstance(addInType, New Microsoft.Office.Tools.Excel.ApplicationFactory(), services), AddInBase)
        AddIn.Load()
        Start()
    End Sub

    ''' <summary>
    ''' Starts the add-in (again): one button per button of its ribbon's customUI, none without a ribbon.
    ''' </summary>
    Public Sub Start()
        Ribbon = AddIn.Start()
        ribbonBar.Controls.Clear()
        If Ribbon Is Nothing Then Return
        For Each element As XElement In XDocument.Parse(Ribbon.GetCustomUI("Microsoft.Excel.Workbook")).Descendants()
            If element.Name.LocalName = "button" Then
                Dim button As New Button
                button.Name = element.@id
                button.Text = element.@label
                button.AutoSize = True
                Dim callback As MethodInfo = Ribbon.GetType().GetMethod(element.@onAction)
                AddHandler button.Click, Sub() callback.Invoke(Ribbon, New Object() {New RibbonControl(button.Name)})
                ribbonBar.Controls.Add(button)
            End If
        Next
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        AddIn.Unload()
        MyBase.OnFormClosed(e)
    End Sub

    Public Shared Sub Main(ByVal args() As String)
        Application.Run(New HostWindow(args(0), args(1)))
    End Sub

    Private Class RibbonControl
        Implements IRibbonControl

        Public ReadOnly Property Id As String Implements IRibbonControl.Id

        Public Sub New(ByVal id As String)
            Me.Id = id
        End Sub
    End Class
End Class
