Imports System.ComponentModel

Namespace Licensing
Partial Friend Class LicenseProvider
    Inherits System.ComponentModel.LicenseProvider

    ''' <summary>
    ''' The product's licence check (eiowYSLuNgTwMUVuTd): a licence only for a verified licence
    ''' key, else Nothing.
    ''' </summary>
    Public Overrides Function GetLicense(ByVal context As LicenseContext, ByVal type As System.Type, ByVal instance As Object, ByVal allowExceptions As Boolean) As License
        Dim license As License = New eW69ISp6NTL9La0bJt.eiowYSLuNgTwMUVuTd().GetLicense(context, type, instance, allowExceptions)
        If license IsNot Nothing Then
            _licensedInstance = instance
        End If
        Return license
    End Function
End Class
End Namespace
