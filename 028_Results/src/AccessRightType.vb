''' <summary>
''' What Program.AccessRights grants on a data centre: nothing, reading only, or full access.
''' </summary>
Public Enum AccessRightType
    None
    [Readonly]
    Write
End Enum
