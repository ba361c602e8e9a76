Imports Microsoft.Office.Core

''' <summary>
''' The Miridor ribbon: its buttons save the active workbook to Intradoc and open one from it.
''' </summary>
Public Class MiridorRibbon
    Implements IRibbonExtensibility

    Public Function GetCustomUI(ByVal ribbonID As String) As String Implements IRibbonExtensibility.GetCustomUI
        Using reader As New StreamReader(GetType(MiridorRibbon).Assembly.GetManifestResourceStream("Miridor.Addins.Excel.MiridorRibbon.xml"))
            Return reader.ReadToEnd()
        End Using
    End Function

    ' The onAction callback of both buttons: ThisAddIn.OnAction tells them apart by control.Id.
    Public Sub OnAction(ByVal control As IRibbonControl)
        Globals.ThisAddIn.OnAction(control)
    End Sub

End Class
