''' <summary>
''' Power states and a two-value OnOff switch; Off is zero in both.
''' </summary>
Public Enum PowerState
    Off = 0
    [On] = 1
    StandBy = 2
End Enum

Public Enum OnOff
    Off = 0
    [On] = 1
End Enum
