Option Explicit On
Option Infer Off
Option Strict On

''' <summary>
''' Extends the <see cref="ReturnState" />'s transaction status information to compare independent of
''' its flags. The Flag nomenclature is universally understood in the object-oriented world but not in the English
''' language.  These extensions allows one to set a particular value of a value to assert that using the default of
''' "Complete" flag, the word "and" does not make any sense.  For example, if one has the value of ReturnValue equals to 
''' <see cref="ReturnState.Complete"/> <see cref="ReturnState" /> and ask "Does this value have a pass", the response is
''' no.  It has an error and completed state but not a pass. So one has this function <see cref="ReturnStateExtensions.DidPass" />
''' so a one can ask does the ReturnValue <see cref="ReturnState" /> have a passed state.  This makes such Boolean checks
''' simpler to technically describe in the English language as well as Visual Basic keywords.
''' </summary>
Public Module ReturnStateExtensions
    ''' <summary>
    ''' Returns True if the instance's return state have a passed state; else False
    ''' </summary>
    ''' <param name="value">The return status to check whether it has the pass state.</param>
    ''' <returns>True if the instance's return state have a passed state; else False</returns>
    Public Function DidPass(value As ReturnState) As Boolean
        ' True whenever every bit of Passed is set, whatever other flags are also present.
        Return (value And ReturnState.Passed) = ReturnState.Passed
    End Function

    ''' <summary>
    ''' Returns True if the instance's return state have a failed state; else False
    ''' </summary>
    ''' <param name="value">The return status to check whether it has the fail state.</param>
    ''' <returns>True if the instance's return state have a failed state; else False</returns>
    Public Function DidFail(value As ReturnState) As Boolean
        Return (value And ReturnState.Failed) = ReturnState.Failed
    End Function

    ''' <summary>
    ''' Returns True if the instance's return state have a errored state; else False
    ''' </summary>
    ''' <param name="value">The return status to check whether it has the error state.</param>
    ''' <returns>True if the instance's return state have a errored state; else False</returns>
    Public Function DidError(value As ReturnState) As Boolean
        Return (value And ReturnState.Errored) = ReturnState.Errored
    End Function


    ''' <summary>
    ''' Returns True if the instance's return state have a stopped state; else False
    ''' </summary>
    ''' <param name="value">The return status to check whether it has the stop state.</param>
    ''' <returns>True if the instance's return state have a stopped state; else False</returns>
    Public Function DidStop(value As ReturnState) As Boolean
        ' Incomplete counts as stopped just as Stopped does.
        Return (value And ReturnState.Stopped) = ReturnState.Stopped OrElse
               (value And ReturnState.Incomplete) = ReturnState.Incomplete
    End Function

    ''' <summary>
    ''' Returns True if the instance's return state have one of the flags set for the ReturnState; else False
    ''' </summary>
    ''' <param name="value">The return status to check whether it has one of universally acceptable completed statuses.</param>
    ''' <returns>True if the instance's return state have one of the flags set for the ReturnState; else False</returns>
    Public Function DidStart(value As ReturnState) As Boolean
        ' Any value above zero counts as started, with no particular flag required. Zero and
        ' negative values do not.
        Return CInt(value) > 0
    End Function


    ''' <summary>
    ''' Returns True if the instance's return state have one of the flags set for the ReturnState; else False
    ''' </summary>
    ''' <param name="value">The return status to check whether it has one of universally acceptable completed statuses.</param>
    ''' <returns>True if the instance's return state have one of the flags set for the ReturnState; else False</returns>
    Public Function DidComplete(value As ReturnState) As Boolean
        ' Any one of Passed, Failed or Complete is enough.
        Return (value And ReturnState.Passed) = ReturnState.Passed OrElse
               (value And ReturnState.Failed) = ReturnState.Failed OrElse
               (value And ReturnState.Complete) = ReturnState.Complete
    End Function

    ''' <summary>
    ''' Returns True if the instance's return state have neither of the values set: passed, failed, or complete flags; else False
    ''' </summary>
    ''' <param name="value">The return status to check whether it does not have one of universally completed statuses.</param>
    ''' <returns>True if the instance's return state have neither of the values set: passed, failed, or complete flags; else False</returns>
    Public Function DidNotComplete(value As ReturnState) As Boolean
        ' The exact complement of DidComplete, so every value is one or the other.
        Return Not DidComplete(value)
    End Function


    ''' <summary>
    ''' Returns the TestState based on whether one of the flags set: passed, failed, or complete. A "complete" return
    ''' value will always result in a "pass" test state.
    ''' </summary>
    ''' <param name="value">The return status to get its associated TestState.</param>
    ''' <returns>The TestState that is either pass or failed.</returns>
    Public Function GetTestState(value As ReturnState) As TestStates
        ' The order decides values with several flags. Passed is checked before Failed, so a
        ' value with both gives Pass. Complete without either also gives Pass, and anything
        ' else gives Invalid.
        If DidPass(value) Then
            Return TestStates.Pass
        End If

        If DidFail(value) Then
            Return TestStates.Fail
        End If

        If DidComplete(value) Then
            Return TestStates.Pass
        End If

        Return TestStates.Invalid
    End Function


    ''' <summary>
    ''' Returns the TestStatus based on whether the one of flags - passed, failed, complete, errored, and complete - are set.  
    ''' If it has not done most of the above but it's not valued then it turns the status errored.
    ''' </summary>
    ''' <param name="value">The return status to get its associated TestStatus.</param>
    ''' <returns>The TestStatus that is either pass, fail, error, or stop status.</returns>
    Public Function GetTestStatus(value As ReturnState) As TestStatus
        ' Checked in the order pass, fail, error, stop. A value carrying both Passed and
        ' Errored therefore gives Pass.
        If DidPass(value) Then
            Return TestStatus.Pass
        End If

        If DidFail(value) Then
            Return TestStatus.Fail
        End If

        If DidError(value) Then
            Return TestStatus.Errored
        End If

        If DidStop(value) Then
            Return TestStatus.Stopped
        End If

        ' Reached only when Complete is set without Passed, Failed, Errored, Stopped or
        ' Incomplete, and the result is Fail. GetTestState maps the same input to Pass.
        If DidComplete(value) Then
            Return TestStatus.Fail
        End If

        ' Zero and every other unmatched value end up here as Errored.
        Return TestStatus.Errored
    End Function
End Module
