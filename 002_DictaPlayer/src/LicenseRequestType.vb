''' <summary>
''' Seven license request kinds, implicitly numbered 0 (List) through 6 (Validate).
''' </summary>
Public Enum LicenseRequestType
    List
    Retrieve
    Create
    Update
    Activate
    Deactivate
    Validate
End Enum
