' Extends ILog with helpers that log an exception or message at error, warning or info level and,
' when displayIt is true, show a message through the dialog Singleton. Each helper logs first and
' then displays, using the logged text or exception message when no display text is given.
Imports System.Runtime.CompilerServices
Imports CyroVio.Logger.LibLogUtil.Logging
Imports CyroVio.UIDialogUtil.DialogDisplay


Public Module LogExtensionMethods


    <Extension()>
    Public Sub LogException(logger As ILog, ex As Exception, displayIt As Boolean)
        ' Passing Nothing routes to the four-argument overload, so a displayed message falls back
        ' to ex.Message.
        logger.LogException(ex, displayIt, Nothing)
    End Sub


    <Extension()>
    Public Sub LogException(logger As ILog, ex As Exception, displayIt As Boolean, messageToDisplay As String)

        ' The log entry is written whether or not displayIt is set.
        logger.ErrorException("Exception Caught", ex, messageToDisplay)

        If (displayIt) Then

            If (messageToDisplay Is Nothing) Then
                messageToDisplay = ex.Message
            End If

            Singleton.ShowMessageModal(messageToDisplay)
        End If

    End Sub

    ''' <summary>
    ''' The compiler fills memberName with the calling member's name; a call from Save logs "Error
    ''' Caught: Save : &lt;messageToLog&gt;".
    ''' </summary>
    <Extension()>
    Public Sub LogError(logger As ILog, messageToLog As String, displayIt As Boolean, Optional messageToDisplay As String = Nothing, <CallerMemberName()> Optional memberName As String = Nothing)

        logger.ErrorFormat("Error Caught: {0} : {1}", memberName, messageToLog)

        If (displayIt) Then

            ' Only Nothing falls back; an empty string is shown as given.
            If (messageToDisplay Is Nothing) Then
                messageToDisplay = messageToLog
            End If

            Singleton.ShowMessageModal(messageToDisplay)
        End If

    End Sub

    ''' <summary>
    ''' Same flow as LogError, written at warning level.
    ''' </summary>
    <Extension()>
    Public Sub LogWarning(logger As ILog, messageToLog As String, displayIt As Boolean, Optional messageToDisplay As String = Nothing, <CallerMemberName()> Optional memberName As String = Nothing)

        logger.WarnFormat("Error Caught: {0} : {1}", memberName, messageToLog)

        If (displayIt) Then

            If (messageToDisplay Is Nothing) Then
                messageToDisplay = messageToLog
            End If

            Singleton.ShowMessageModal(messageToDisplay)
        End If

    End Sub

    ''' <summary>
    ''' Same flow as LogError, written at info level.
    ''' </summary>
    <Extension()>
    Public Sub LogInfo(logger As ILog, messageToLog As String, displayIt As Boolean, Optional messageToDisplay As String = Nothing, <CallerMemberName()> Optional memberName As String = Nothing)

        logger.InfoFormat("Error Caught: {0} : {1}", memberName, messageToLog)

        If (displayIt) Then

            If (messageToDisplay Is Nothing) Then
                messageToDisplay = messageToLog
            End If

            Singleton.ShowMessageModal(messageToDisplay)
        End If

    End Sub

End Module
