''' <summary>
''' Processing result codes, implicitly numbered from Success = 0 to Indeterminate = 7.
''' </summary>
Public Enum ProcessOutcome
    Success
    LicenceObjectRequiredError
    LicenseKeyNotPassedError
    GeneratorObjectRequiredError
    GeneratorIdNotPassedError
    AdditionalParametersJsonNonParsable
    WebClientError
    Indeterminate
End Enum
