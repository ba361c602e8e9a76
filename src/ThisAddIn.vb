Option Compare Text

Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms

Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Excel
Imports System.Net.NetworkInformation
Imports DordeRex.Windows
Imports Microsoft.Win32
Imports Miridor.Addins.Intradoc

Public Enum UpdateSource
    Unknown = 0
    None = 1
    Miridor = 2
    Outlook = 3
    MiridorAndOutlook = 4
End Enum

Partial Public Class ThisAddIn

    Public Ribbon As MiridorRibbon

    Private _Key As String
    Private _SysDep As String
    Private _SysYear As String
    Private _User As String
    Private _Lg As String

    Dim isInitialized As Boolean

    Public newGed As String = "False"

    Public Property Key() As String
        Get
            Return _Key
        End Get
        Set(ByVal value As String)
            _Key = value
        End Set
    End Property

    Public Property SysDep() As String
        Get
            Return _SysDep
        End Get

        Set(ByVal value As String)
            _SysDep = value
        End Set
    End Property

    Public Property SysYear() As String
        Get
            Return _SysYear
        End Get
        Set(ByVal value As String)
            _SysYear = value
        End Set
    End Property

    Public Property User() As String
        Get
            Return _User
        End Get
        Set(ByVal value As String)
            _User = value
        End Set
    End Property

    Public Property Lg() As String
        Get
            Return _Lg
        End Get
        Set(ByVal value As String)
            _Lg = value
        End Set
    End Property

    Public ReadOnly Property us_code() As String
        Get
            Return Environment.UserName
        End Get
    End Property

    Private Sub ThisAddIn_Startup() Handles Me.Startup
        Dim iniFilePath As String = String.Format(
            "{0}\DordeRex\Miridor\avo.ini",
            Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData))
        Dim cp As ConfigParser = New ConfigParser(iniFilePath)
        If cp.IsServerAvailable(30000) Then
            LoadInitialSettings()
        Else
            OffLine = "True"
            ShowCustomMessageBox()
        End If

    End Sub

    Private Sub ThisAddIn_Shutdown() Handles Me.Shutdown

    End Sub

    Private Sub LoadInitialSettings()
        Dim iniFilePath As String = String.Format(
            "{0}\DordeRex\Miridor\avo.ini",
            Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData))
        Dim cp As ConfigParser = New ConfigParser(iniFilePath)
        User = cp.GetValue("Settings", "User")
        SysDep = cp.GetValue("Settings", "SysDep")
        SysYear = cp.GetValue("Settings", "SysYear")
        Lg = cp.GetValue("Settings", "Lg")
    End Sub

#Region "Off-Line"

    Public OffLine As String = "False"

    Private Sub ShowCustomMessageBox()
        If OffLine = "True" Then
            Dim regKey As String = "HKEY_CURRENT_USER\Software\DordeRex"
            Dim value As Object
            Dim regValue As String = "showOfflineAlert"
            value = Registry.GetValue(regKey, regValue, Nothing)
            If value Is Nothing Then
                Dim ff As New formOffLine
                ff.ShowDialog()
            End If
        End If
    End Sub

    Public Function IsServerAvailable(serverName As String) As Boolean

        Dim ping As Ping = New Ping()

        Try
            Dim reply As PingReply = ping.Send(serverName)

            If reply.Status = IPStatus.Success Then
                Return True
            End If
        Catch ex As System.Net.NetworkInformation.PingException

        Finally
            ping.Dispose()
        End Try
        Return False
    End Function


#End Region

#Region "Custom messages"

    Protected Overrides Function CreateRibbonExtensibilityObject() As Microsoft.Office.Core.IRibbonExtensibility
        Dim iniFilePath As String = String.Format(
            "{0}\DordeRex\Miridor\avo.ini",
            Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData))
        Dim cp As ConfigParser = New ConfigParser(iniFilePath)
        If cp.IsServerAvailable(30000) Then
            Return New MiridorRibbon()
        Else
            Return Nothing
        End If

    End Function

    Public Sub OnAction(ByVal control As IRibbonControl)
        Try

            Select Case control.Id
                Case "btSaveIntradoc"
                    ShowSaveIntradoc()
                Case "btOpenIntradoc"
                    ShowOpenIntradoc()

                Case Else
            End Select
        Catch ex As Exception
        End Try
    End Sub
#End Region

    Private Sub ShowSaveIntradoc()
        Try

            Dim wb As Object = Globals.ThisAddIn.Application.ActiveWorkbook
            Dim frm As New FrmSaveDoc("", us_code, "excel", SysDep, SysYear, Lg, wb, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False)
            frm.ShowDialog()
            frm.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub ShowOpenIntradoc()
        Try
            Dim frm As New FrmOpenDoc(User, "excel", SysDep, SysYear, Lg, Nothing, ".xls;.xlsx")

            AddHandler frm.FormClosed, AddressOf OpenIntraClosed

            frm.ShowDialog()
            frm.Dispose()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub OpenIntraClosed(sender As Object, e As FormClosedEventArgs)
        Try
            Dim ff As FrmOpenDoc = DirectCast(sender, FrmOpenDoc)

            If Not String.IsNullOrEmpty(ff.FullPath) Then
                Using openAct As New Process
                    openAct.StartInfo.FileName = ff.FullPath
                    openAct.Start()
                End Using
            Else
                Application.ActiveWorkbook?.Activate()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class

<Global.Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0), _
 Global.System.Security.Permissions.PermissionSetAttribute(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Public NotInheritable Class ThisAddIn
    Inherits Global.Microsoft.Office.Tools.AddInBase

#Region "Designer Generated Code (do not edit)"
    Friend WithEvents CustomTaskPanes As Global.Microsoft.Office.Tools.CustomTaskPaneCollection
    Friend WithEvents VstoSmartTags As Global.Microsoft.Office.Tools.SmartTagCollection
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> Friend WithEvents Application As Global.Microsoft.Office.Interop.Excel.Application
    <System.Diagnostics.DebuggerNonUserCode()> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Sub New(ByVal factory As Global.Microsoft.Office.Tools.Excel.ApplicationFactory, ByVal serviceProvider As System.IServiceProvider)
        MyBase.New(factory, serviceProvider, "AddIn", "ThisAddIn")
        Globals.Factory = factory
    End Sub
    <System.Diagnostics.DebuggerNonUserCode(), System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        Me.Application = Me.GetHostItem(Of Global.Microsoft.Office.Interop.Excel.Application)(GetType(Global.Microsoft.Office.Interop.Excel.Application), "Application")
        Globals.ThisAddIn = Me
        Global.System.Windows.Forms.Application.EnableVisualStyles()
        InitializeCachedData()
        InitializeControls()
        InitializeComponents()
        InitializeData()
    End Sub
    <System.Diagnostics.DebuggerNonUserCode(), System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Protected Overrides Sub FinishInitialization()
        OnStartup()
    End Sub
    <System.Diagnostics.DebuggerNonUserCode(), System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Protected Overrides Sub InitializeDataBindings()
        BeginInitialization()
        BindToData()
        EndInitialization()
    End Sub
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never), System.Diagnostics.DebuggerNonUserCodeAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
    Private Sub InitializeCachedData()
        If (Me.DataHost Is Nothing) Then
            Return
        End If
        If Me.DataHost.IsCacheInitialized Then
            Me.DataHost.FillCachedData(Me)
        End If
    End Sub
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never), System.Diagnostics.DebuggerNonUserCodeAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
    Private Sub InitializeData()
    End Sub
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never), System.Diagnostics.DebuggerNonUserCodeAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
    Private Sub BindToData()
    End Sub
    <System.Diagnostics.DebuggerNonUserCodeAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Sub StartCaching(ByVal MemberName As String)
        DataHost.StartCaching(Me, MemberName)
    End Sub
    <System.Diagnostics.DebuggerNonUserCodeAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Sub StopCaching(ByVal MemberName As String)
        DataHost.StopCaching(Me, MemberName)
    End Sub
    <System.Diagnostics.DebuggerNonUserCodeAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Function IsCached(ByVal MemberName As String) As Boolean
        Return DataHost.IsCached(Me, MemberName)
    End Function
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never), System.Diagnostics.DebuggerNonUserCodeAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
    Private Sub BeginInitialization()
        BeginInit()
        Me.CustomTaskPanes.BeginInit()
        Me.VstoSmartTags.BeginInit()
    End Sub
    <System.Diagnostics.DebuggerNonUserCodeAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never), System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
    Private Sub EndInitialization()
        Me.VstoSmartTags.EndInit()
        Me.CustomTaskPanes.EndInit()
        EndInit()
    End Sub
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never), System.Diagnostics.DebuggerNonUserCodeAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
    Private Sub InitializeControls()
        Me.CustomTaskPanes = Globals.Factory.CreateCustomTaskPaneCollection(Nothing, Nothing, "CustomTaskPanes", "CustomTaskPanes", Me)
        Me.VstoSmartTags = Globals.Factory.CreateSmartTagCollection(Nothing, Nothing, "VstoSmartTags", "VstoSmartTags", Me)
    End Sub
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never), System.Diagnostics.DebuggerNonUserCodeAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
    Private Sub InitializeComponents()
    End Sub
    <System.Diagnostics.DebuggerNonUserCodeAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Function NeedsFill(ByVal MemberName As String) As Boolean
        Return DataHost.NeedsFill(Me, MemberName)
    End Function
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never), System.Diagnostics.DebuggerNonUserCodeAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
    Protected Overrides Sub OnShutdown()
        CType(Me.VstoSmartTags, System.IDisposable).Dispose()
        CType(Me.CustomTaskPanes, System.IDisposable).Dispose()
        MyBase.OnShutdown()
    End Sub
#End Region

End Class
