''' <summary>
''' Flags of a test outcome; NotTested is zero and every other member is one bit, so Fail Or Stopped
''' is 10.
''' </summary>
<Flags()>
Public Enum TestStatus
    <FriendlyName("Not Tested")>
    NotTested = 0

    <FriendlyName("Pass")>
    Pass = 1

    <FriendlyName("Fail")>
    Fail = 1 << 1

    <FriendlyName("Errored")>
    Errored = 1 << 2

    <FriendlyName("Stopped")>
    Stopped = 1 << 3

    <FriendlyName("Invalid")>
    Invalid = 1 << 4

    <FriendlyName("Expired")>
    Expired = 1 << 5
End Enum
