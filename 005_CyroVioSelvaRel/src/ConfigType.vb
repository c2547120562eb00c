''' <summary>
''' Two configuration kinds; Unreleased is zero, so it is the default value.
''' </summary>
Public Enum ConfigType
    Unreleased
    Released
End Enum
