''' <summary>Status of the current licence record.</summary>
Friend Class LicenseStatusTypes
    Friend Enum StatusKind
        ''' <summary>An evaluation limit (days or uses) has been passed.</summary>
        Trial_Expired = 3
        ''' <summary>The licence was due for verification and was never verified.</summary>
        LicenseWasNeverVerified
    End Enum
End Class

''' <summary>Where the current licence record was read from.</summary>
Friend Class LicenseLocationTypes
    Friend Enum LocationKind
        ''' <summary>The copy beside the licensed assembly.</summary>
        Volatile = 1
        External_Assembly = 1
        ''' <summary>The disk stores (registry and data folder).</summary>
        HDD = 2
        Windows_Registry = 2
    End Enum
End Class

Namespace eR44sKVogUORJ0lINy
    ''' <summary>
    ''' The licence record: its terms (limits, hardware lock, information entries) as the
    ''' licence reader sets them, and its status and location.
    ''' </summary>
    Friend Class eHvJcpOjYnuuBIwkL7
        Friend Executions_Enabled As Boolean
        Friend Executions As Integer
        Friend Executions_Current As Integer
        Friend ExpirationDate_Enabled As Boolean
        Friend ExpirationDate As DateTime
        Friend ExpirationDays_Enabled As Boolean
        Friend ExpirationDays As Integer
        Friend ExpirationDays_Current As Integer
        Friend GlobalTime_Enabled As Boolean
        Friend GlobalTime As Integer
        Friend GlobalTime_Current As Integer
        Friend Instances_Enabled As Boolean
        Friend Instances As Integer
        Friend Runtime_Enabled As Boolean
        Friend Runtime As Integer
        Friend LicenseInformation As New SortedList()
        Friend RequireLicenseServerValidation As Boolean
        Friend LicenseServer As String
        Friend HardwareID As String
        Friend HardwareLock_Enabled As Boolean
        Friend HardwareLock_CPU As Boolean
        Friend HardwareLock_MAC As Boolean
        Friend HardwareLock_HDD As Boolean
        Friend HardwareLock_Mainboard As Boolean
        Friend HardwareLock_OS As Boolean
        Friend HardwareLock_BIOS As Boolean
        Friend HardwareToleranceLevel As Integer
        Friend TrialRestricted As Boolean
        Friend Custom_Enabled As Boolean
        Friend LicenseStatus As LicenseStatusTypes.StatusKind
        Friend LicenseStatus_HDD As LicenseStatusTypes.StatusKind
        Friend LicenseStatus_ExternalAssembly As LicenseStatusTypes.StatusKind
        Friend LicenseLocation As LicenseLocationTypes.LocationKind
    End Class
End Namespace

Friend Class RuntimeLicenseContext
    ''' <summary>The licence record under the name the protection helpers give it.</summary>
    Friend Class LicenseData
        Inherits eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7
    End Class
End Class

Friend Class LicenseState
    ''' <summary>Holds the licence record of this run; Nothing until a licence has been verified.</summary>
    Friend Class LicenseHolder
        Friend Shared CurrentLicense As RuntimeLicenseContext.LicenseData

        Friend Shared Sub SetLicense(ByVal value As Object)
            CurrentLicense = DirectCast(value, RuntimeLicenseContext.LicenseData)
        End Sub
    End Class
End Class

''' <summary>The licence record of this run, as the evaluation monitors name its holder.</summary>
Friend Class LicenseRuntime
    Friend Class LicenseHolder
        Friend Shared ReadOnly Property CurrentLicense As RuntimeLicenseContext.LicenseData
            Get
                Return LicenseState.LicenseHolder.CurrentLicense
            End Get
        End Property
    End Class
End Class

Namespace LicenseManagement
    ''' <summary>The licence record of this run, as the verification checks name its holder.</summary>
    Friend Class LicenseManager
        Friend Shared ReadOnly Property CurrentLicense As RuntimeLicenseContext.LicenseData
            Get
                Return LicenseState.LicenseHolder.CurrentLicense
            End Get
        End Property
    End Class
End Namespace
