''' <summary>
''' Explicit values 1 to 4, so a default zero matches no named status.
''' </summary>
Public Enum LicenseStatus
    Sold = 1
    Delivered = 2
    Active = 3
    Inactive = 4
End Enum
