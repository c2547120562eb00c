''' <summary>
''' Part of the stand-in for the filter controller board: puts it on a serial line. It starts
''' socat with a pseudo-terminal pair that stands in for the cable, and this program (the stand-in
''' controller) under Mono on the device end; PortName is the end the project's code opens with
''' Connect. With booStartController False no controller is started and DevicePath is left for
''' the caller to play the device. Dispose ends both processes and removes the links.
''' </summary>
Public Class StandInLine
    Implements IDisposable

    Private Shared mintCount As Integer
    Private mobjSocat As Process
    Private mobjController As Process

    Public ReadOnly Property PortName As String
    Public ReadOnly Property DevicePath As String

    Public Sub New(Optional ByVal booStartController As Boolean = True)
        mintCount += 1
        Dim strBase As String = Path.Combine(Path.GetTempPath(), $"pzfc-{Process.GetCurrentProcess().Id}-{mintCount}")
        PortName = strBase & "-port"
        DevicePath = strBase & "-device"
        mobjSocat = Process.Start(New ProcessStartInfo("socat", $"pty,raw,echo=0,link={PortName} pty,raw,echo=0,link={DevicePath}") With {.UseShellExecute = False})
        Dim dteLimit As Date = Now.AddSeconds(10)
        Do Until File.Exists(PortName) AndAlso File.Exists(DevicePath)
            If Now > dteLimit OrElse mobjSocat.HasExited Then Throw New IOException("socat did not make the pseudo-terminal pair.")
            Threading.Thread.Sleep(50)
        Loop
        If Not booStartController Then Return

        mobjController = Process.Start(New ProcessStartInfo("mono", $"""{GetType(StandInLine).Assembly.Location}"" {DevicePath}") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim objReady As Threading.Tasks.Task(Of String) = mobjController.StandardOutput.ReadLineAsync()
        If Not objReady.Wait(20000) OrElse objReady.Result <> "ready" Then
            Dispose()
            Throw New IOException("The stand-in controller did not open the line.")
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each objProcess As Process In {mobjController, mobjSocat}
            If objProcess IsNot Nothing AndAlso Not objProcess.HasExited Then
                objProcess.Kill()
                objProcess.WaitForExit(5000)
            End If
        Next
        File.Delete(PortName)
        File.Delete(DevicePath)
    End Sub

End Class
