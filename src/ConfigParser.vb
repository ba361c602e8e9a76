Imports System.Net.NetworkInformation

Namespace Global.DordeRex.Windows

    ''' <summary>
    ''' Reads an ini file: [Section] lines, then key=value lines under them; other lines are skipped.
    ''' </summary>
    Public Class ConfigParser

        Private ReadOnly _values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Public Sub New(ByVal iniFilePath As String)
            Dim section As String = ""
            For Each rawLine As String In File.ReadAllLines(iniFilePath)
                Dim line As String = rawLine.Trim()
                Dim separator As Integer = line.IndexOf("="c)
                If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                    section = line.Substring(1, line.Length - 2).Trim()
                ElseIf separator > 0 Then
                    _values(section & "." & line.Substring(0, separator).Trim()) = line.Substring(separator + 1).Trim()
                End If
            Next
        End Sub

        ''' <summary>
        ''' The value of key in section, or Nothing when the file has none.
        ''' </summary>
        Public Function GetValue(ByVal section As String, ByVal key As String) As String
            Dim value As String = Nothing
            _values.TryGetValue(section & "." & key, value)
            Return value
        End Function

        ''' <summary>
        ''' True when the server named under [Server] Name answers a ping within timeout milliseconds.
        ''' </summary>
        Public Function IsServerAvailable(ByVal timeout As Integer) As Boolean
            Dim ping As Ping = New Ping()

            Try
                Return ping.Send(GetValue("Server", "Name"), timeout).Status = IPStatus.Success
            Catch ex As Exception
                ' An unknown host, or no server named: PingException, SocketException, ArgumentNullException.
                Return False
            Finally
                ping.Dispose()
            End Try
        End Function

    End Class

End Namespace
