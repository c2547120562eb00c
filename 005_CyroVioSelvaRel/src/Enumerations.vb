''' <summary>
''' Small option enums for enable state, compare method, cursor, external validity, run outcome and
''' pass/fail. ExternalState and ReturnState use power-of-two values, so their members can be
''' combined bitwise. ReturnState's Complete and Incomplete are Obsolete, in favor of the other
''' values.
''' </summary>
Public Enum EnableDisable
    None
    Disable
    Enable
End Enum

Public Enum CompareMethod
    None
    Inclusive
    Exclusive
End Enum

Public Enum CursorOption
    [Default]
    WaitCursor
    Arrow
    Hand
End Enum

Public Enum ExternalState
    Untried = 0
    Valid = 1
    Invalid = 2
    Expired = 4
    Failed = 8
End Enum

Public Enum ReturnState
    NotRun = 0
    Passed = 1
    Errored = 2
    Stopped = 4

    <Obsolete("Really should base complete/incomplete on other enum values.")>
    Complete = 8

    Failed = 16

    <Obsolete("Really should base complete/incomplete on other enum values.")>
    Incomplete = 32
End Enum

Public Enum PassFail
    <FriendlyName("Not Set")>
    NotSet

    <FriendlyName("Pass")>
    Pass

    <FriendlyName("Fail")>
    Fail
End Enum
