''' <summary>
''' Station setup kinds; Unknown is zero, so it is the default for unset values.
''' </summary>
Public Enum SetupType
    Unknown
    Rack
    Bench
End Enum
