''' <summary>
''' Test fixture: patches Mono's SerialPort, starts socat and the stand-in controller, and connects
''' one clsFilterControllerFunctions to it. A watchdog, armed by each test, ends the run when a step
''' gets no answer (clsSerialPort shows a modal message box on a read timeout), so no run hangs.
''' </summary>
Public Class ControllerLine
    Implements IDisposable

    Public ReadOnly Line As StandInLine
    Public ReadOnly Ctrl As New clsFilterControllerFunctions
    Private ReadOnly mobjWatchdog As New Threading.Timer(AddressOf Bite)

    Public Sub New()
        MonoSerialPortPatch.MonoSerialPortPatch.Apply()
        Line = New StandInLine()
        Ctrl.Connect(Line.PortName)
    End Sub

    Public Sub Arm()
        mobjWatchdog.Change(60000, Threading.Timeout.Infinite)
    End Sub

    Private Sub Bite(ByVal objState As Object)
        Console.Error.WriteLine("pzFilterController.Tests: a step got no answer within 60 s; ending the run.")
        Line.Dispose()
        Environment.Exit(1)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mobjWatchdog.Dispose()
        Ctrl.Disconnect()
        Line.Dispose()
    End Sub

End Class
