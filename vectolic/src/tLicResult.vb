''' <summary>Result of a licence file check (cLicense.LICcheckCode).</summary>
Public Enum tLicResult
    Failed
    Valid
    ChecksumFail
    HardwareFail
    SysTimeFail
    TimeFail
    VersionFail
End Enum
