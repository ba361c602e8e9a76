' Stand-in for Office and Excel, the add-in's host, which can't run here: only what the add-in calls.

Namespace Global.Microsoft.Office.Core

    Public Interface IRibbonControl
        ReadOnly Property Id() As String
    End Interface

    Public Interface IRibbonExtensibility
        Function GetCustomUI(ByVal ribbonID As String) As String
    End Interface

End Namespace

Namespace Global.Microsoft.Office.Interop.Excel

    ''' <summary>
    ''' Excel as the add-in sees it: the workbook open in the host's window.
    ''' </summary>
    Public Class Application

        Public ReadOnly Property ActiveWorkbook As Workbook

        Public Sub New(ByVal workbook As Workbook)
            ActiveWorkbook = workbook
        End Sub
    End Class

    ''' <summary>
    ''' A workbook is its file on disk, shown in the host's window.
    ''' </summary>
    Public Class Workbook

        Private ReadOnly _window As Form

        Public ReadOnly Property FullName As String

        Public Sub New(ByVal fullName As String, ByVal window As Form)
            Me.FullName = fullName
            _window = window
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Path.GetFileName(FullName)
            End Get
        End Property

        ' The host's window shows the active workbook's name.
        Public Sub Activate()
            _window.Text = Name
            _window.Activate()
        End Sub

        Public Sub SaveCopyAs(ByVal filename As String)
            File.Copy(FullName, filename, True)
        End Sub
    End Class

End Namespace
