''' <summary>
''' Event identifiers; None is zero, which is what an unassigned value holds.
''' </summary>
Public Enum CommonEventId
    None
    AutomatedProcessStarting
    AutomatedProcessRunning
    AutomatedProcessEnding
    CriticalSectionStarting
    CriticalSectionEnding
    TestStateChanged
    TestSuiteStarting
End Enum
