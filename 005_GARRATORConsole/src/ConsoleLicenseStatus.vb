''' <summary>
''' The console's licence record and its states: the status, where the licence is held, and the
''' terms that GARRATOR_License.ValidateLicense checks (hardware lock, days, executions).
''' </summary>
Public NotInheritable Class ConsoleLicenseStatus

    Public Enum enLicenseStatus
        NotLicensed = 0
        FullLicense
        TrialAvailable
        TrialLicense
        TrialExpired
        LicenseExpired
        ExecutionsExpired
        HardwareFailed
        FailedValidation
        WaitingValidation
    End Enum

    Public Enum enLicenseLocation
        Server = 0
        LocalMachine
        MobileDevice
    End Enum

    ''' <summary>The licence read by Console.LoadLicense.</summary>
    Public Class LicenseStatus
        Public LicenseStatus As enLicenseStatus
        Public LicenseLocation As enLicenseLocation
        Public HardwareID As String
        Public HardwareLock_Enabled As Boolean
        Public TrialRestricted As Boolean
        Public ExpirationDays_Enabled As Boolean
        Public ExpirationDays As Integer
        Public ExpirationDays_Current As Integer
        Public Executions_Enabled As Boolean
        Public Executions As Integer
        Public Executions_Current As Integer
        ''' <summary>Further entries of the licence by name (for example "LicenseVersion").</summary>
        Public LicenseInformation As New SortedList()
    End Class
End Class

''' <summary>The outcome of GARRATOR_License.ValidateLicense.</summary>
Public Class LicenseValidationResult
    Public Success As Boolean
    Public Status As ConsoleLicenseStatus.enLicenseStatus
    Public FailReason As String
    Public LicenseUpgradeRequired As Boolean
End Class
