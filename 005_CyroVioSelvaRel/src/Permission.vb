''' <summary>
''' Access rule: every user or only designated groups; AllUsers is the default.
''' </summary>
Public Enum Permission
    AllUsers
    OnlyDesignatedGroups
End Enum
