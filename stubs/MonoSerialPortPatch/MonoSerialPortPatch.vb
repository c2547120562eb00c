''' <summary>
''' A stand-in for two members that Mono's System.IO.Ports lacks (outside code that cannot be had
''' on this machine): the setter of SerialPort.ReceivedBytesThreshold throws
''' NotImplementedException, and SerialPort.Open sets the modem lines through the internal
''' SerialPortStream.SetSignal, which a pseudo-terminal refuses. Apply patches just those two
''' members at run time with Harmony, each with a prefix that skips the original. Call it before a
''' port is opened. On .NET Framework (not Mono) it does nothing.
''' </summary>
Public Module MonoSerialPortPatch

    Private mobjHarmony As Harmony

    Public Sub Apply()
        If mobjHarmony IsNot Nothing OrElse Type.GetType("Mono.Runtime") Is Nothing Then Return
        mobjHarmony = New Harmony("stubs.MonoSerialPortPatch")
        Dim objSkip As New HarmonyMethod(GetType(MonoSerialPortPatch).GetMethod(NameOf(SkipOriginal), BindingFlags.NonPublic Or BindingFlags.Static))
        Dim typSerialPort As Type = GetType(System.IO.Ports.SerialPort)
        mobjHarmony.Patch(AccessTools.PropertySetter(typSerialPort, "ReceivedBytesThreshold"), prefix:=objSkip)
        mobjHarmony.Patch(AccessTools.Method(typSerialPort.Assembly.GetType("System.IO.Ports.SerialPortStream"), "SetSignal"), prefix:=objSkip)
    End Sub

    ' A Harmony prefix that returns False skips the original member.
    Private Function SkipOriginal() As Boolean
        Return False
    End Function

End Module
