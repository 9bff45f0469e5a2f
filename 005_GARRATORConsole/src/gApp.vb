Imports GARRATOR.APIClient

''' <summary>The licence statuses frmLicense shows.</summary>
Public Enum ELicenseStatus
    INVALID
    VALID
    DEMO
    EXPIRED
End Enum

''' <summary>The licence types frmLicense shows.</summary>
Public Enum ELicenseType
    FREE
    Product
    ProductDemo
    DLL
    DLLDemo
    ICM
    P2PAIR
    VPS
    MAMIFX
    MAMTRADER
End Enum

''' <summary>
''' The application's licence state as frmLicense reads it: the console's licence file and its
''' validation (GARRATOR_License), and the latest version the product's REST API publishes.
''' </summary>
Public NotInheritable Class gApp

    ''' <summary>Reads the licence file again and validates it, showing no messages.</summary>
    Friend Shared Function Validate() As LicenseValidationResult
        GARRATOR_License.GetCurrentLicense()
        Return GARRATOR_License.ValidateLicense(False)
    End Function

    Public Shared Function IsOK() As Boolean
        Return Validate().Success
    End Function

    ''' <summary>Reads the licence again (there is no licence server to ask for the company's state).</summary>
    Public Shared Sub UpdateLicenseStatus(ByVal companyId As Object)
        Validate()
    End Sub

    Public Shared Function GetLicenseStatus() As ELicenseStatus
        Select Case Validate().Status
            Case ConsoleLicenseStatus.enLicenseStatus.FullLicense
                Return ELicenseStatus.VALID
            Case ConsoleLicenseStatus.enLicenseStatus.TrialLicense
                Return ELicenseStatus.DEMO
            Case ConsoleLicenseStatus.enLicenseStatus.TrialExpired, ConsoleLicenseStatus.enLicenseStatus.LicenseExpired, ConsoleLicenseStatus.enLicenseStatus.ExecutionsExpired
                Return ELicenseStatus.EXPIRED
            Case Else
                Return ELicenseStatus.INVALID
        End Select
    End Function

    ''' <summary>The console is the product; a trial-restricted licence is its demo.</summary>
    Public Shared Function GetLicenseType() As ELicenseType
        If Console.CurrentLicense IsNot Nothing AndAlso Console.CurrentLicense.TrialRestricted Then Return ELicenseType.ProductDemo
        Return ELicenseType.Product
    End Function

    ''' <summary>True when the REST API publishes this version as the latest one.</summary>
    Public Shared Function CompareToCurrentVersionAtMydomain() As Boolean
        Dim params As New Dictionary(Of String, String)
        params.Add("method", "garrator.console.getLatestVersion")
        Dim latest As Xml.XmlNode = DirectCast(GARRATOR_Rest_API.GetDoc(params), Xml.XmlDocument).SelectSingleNode("//version")
        Return latest IsNot Nothing AndAlso latest.InnerText = GetCurrentVersion()
    End Function

    ''' <summary>The licence's entries by name.</summary>
    Public Shared Function GetCurrentLicense() As Dictionary(Of String, Object)
        Dim entries As New Dictionary(Of String, Object)
        Dim license As ConsoleLicenseStatus.LicenseStatus = GARRATOR_License.GetCurrentLicense()
        If license Is Nothing Then Return entries
        For Each field As Reflection.FieldInfo In license.GetType().GetFields()
            entries(field.Name) = field.GetValue(license)
        Next
        Return entries
    End Function
End Class

''' <summary>
''' The translated texts, by number. The texts are hidden strings of the product and not part of
''' the source: every entry exists and reads as an empty string.
''' </summary>
Public NotInheritable Class translator

    Public Shared ReadOnly Property lang As HiddenTexts = New HiddenTexts()

    Public NotInheritable Class HiddenTexts
        Default Public ReadOnly Property Item(ByVal id As Integer) As String
            Get
                Return String.Empty
            End Get
        End Property

        Public Function ContainsKey(ByVal id As Integer) As Boolean
            Return True
        End Function
    End Class
End Class

Public Module AppVersion
    ''' <summary>The version of the running program.</summary>
    Public Function GetCurrentVersion() As String
        Return My.Application.Info.Version.ToString()
    End Function
End Module
