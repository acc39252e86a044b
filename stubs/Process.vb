' Stand-in for System.Diagnostics.Process as the program calls it, on builds that are not on Windows: Mono's
' Process.Start of a document (the error log ПротоколОшибок.txt) throws "Access denied" instead of opening it in its
' program. Here a document is handed to xdg-open; processes are looked up and ended through the real Process.
Public Class Process
    Private ReadOnly Процесс As System.Diagnostics.Process

    Private Sub New(ByVal процесс As System.Diagnostics.Process)
        Me.Процесс = процесс
    End Sub

    Public Shared Function Start(ByVal fileName As String) As Process
        Dim info As New ProcessStartInfo("xdg-open", """" & fileName.Replace("\", "/") & """") With {.UseShellExecute = False}
        Return New Process(System.Diagnostics.Process.Start(info))
    End Function

    Public Shared Function GetProcessesByName(ByVal processName As String) As Process()
        Return System.Diagnostics.Process.GetProcessesByName(processName).Select(Function(p) New Process(p)).ToArray()
    End Function

    Public ReadOnly Property MainWindowTitle As String
        Get
            Return Процесс.MainWindowTitle
        End Get
    End Property

    Public Sub Kill()
        Процесс.Kill()
    End Sub
End Class
