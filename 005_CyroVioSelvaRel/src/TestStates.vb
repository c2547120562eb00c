''' <summary>
''' Flags of a test's state; each member after None is one bit, so Pass Or Expired is 9.
''' </summary>
<Flags()>
Public Enum TestStates
    <FriendlyName("None")>
    None = 0

    <FriendlyName("Pass")>
    Pass = 1

    <FriendlyName("Fail")>
    Fail = 1 << 1

    <FriendlyName("Invalid")>
    Invalid = 1 << 2

    <FriendlyName("Expired")>
    Expired = 1 << 3

    <FriendlyName("Pass Non-Standard")>
    PassNonStandard = 1 << 4
End Enum
