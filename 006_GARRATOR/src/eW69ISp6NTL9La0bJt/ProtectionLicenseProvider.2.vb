Imports System.ComponentModel

Namespace eW69ISp6NTL9La0bJt
    Partial Friend Class ProtectionLicenseProvider
        Inherits LicenseProvider

        ''' <summary>
        ''' The product's licence check (eiowYSLuNgTwMUVuTd): a licence only for a verified
        ''' licence key, else Nothing.
        ''' </summary>
        Public Overrides Function GetLicense(ByVal context As LicenseContext, ByVal type As System.Type, ByVal instance As Object, ByVal allowExceptions As Boolean) As License
            Return New eiowYSLuNgTwMUVuTd().GetLicense(context, type, instance, allowExceptions)
        End Function
    End Class
End Namespace
