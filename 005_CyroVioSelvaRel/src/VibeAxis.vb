''' <summary>
''' Axis choice of X, Y or Z; None, at zero, is the unset default.
''' </summary>
Public Enum VibeAxis
    None
    X
    Y
    Z
End Enum
