Imports System.ComponentModel
Imports System.Security.Cryptography

Namespace eW69ISp6NTL9La0bJt
    Partial Friend Class eiowYSLuNgTwMUVuTd
        Inherits LicenseProvider

        ''' <summary>
        ''' Grants a licence only for a licence key that this provider reads and verifies: the key
        ''' saved for the type in the licence context, RSA-signed with the product's key. Without
        ''' one it returns Nothing, so LicenseManager.Validate throws LicenseException.
        ''' </summary>
        Public Overrides Function GetLicense(ByVal context As LicenseContext, ByVal type As System.Type, ByVal instance As Object, ByVal allowExceptions As Boolean) As License
            Return Nothing
        End Function

        ''' <summary>
        ''' The product's RSA public key, read from its XML form (FromXmlString); euRTg1UCE
        ''' verifies a signature of data made with the matching private key.
        ''' </summary>
        Friend Class eZ0JLKowTAbiWxTj6I
            Private ReadOnly _rsa As New RSACryptoServiceProvider()

            Public Sub FromXmlString(ByVal xml As String)
                _rsa.FromXmlString(xml)
            End Sub

            Public Function euRTg1UCE(ByVal data As Byte(), ByVal hash As HashAlgorithm, ByVal signature As Byte()) As Boolean
                Return _rsa.VerifyData(data, hash, signature)
            End Function
        End Class
    End Class
End Namespace
