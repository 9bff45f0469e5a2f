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
            ' A limit passed earlier in this run ends the licence until restart.
            Dim current As RuntimeLicenseContext.LicenseData = LicenseState.LicenseHolder.CurrentLicense
            If current IsNot Nothing AndAlso (current.LicenseStatus = LicenseStatusTypes.StatusKind.Trial_Expired OrElse current.LicenseStatus = LicenseStatusTypes.StatusKind.LicenseWasNeverVerified) Then
                Return Nothing
            End If
            Dim key As String = Nothing
            Try
                If context IsNot Nothing Then
                    key = DirectCast(Protection.LicenseCore.ContextGetSavedKey(context, type, Nothing), String)
                End If
            Catch
            End Try
            If String.IsNullOrEmpty(key) Then
                Return Nothing
            End If
            Try
                ' The key is the signature's length (Int32), the signature, then the signed content.
                Dim data As Byte() = DirectCast(Protection.LicenseCore.FromBase64(key), Byte())
                Dim reader As New System.IO.BinaryReader(New System.IO.MemoryStream(data))
                Dim signature As Byte() = DirectCast(Protection.LicenseCore.ReaderReadBytes(reader, Protection.LicenseCore.ReaderReadInt32(reader)), Byte())
                Dim content As Byte() = DirectCast(Protection.LicenseCore.ReaderReadBytes(reader, data.Length - 4 - signature.Length), Byte())
                Protection.LicenseCore.ReaderClose(reader)
                If Not VerifyHash(e1Y7FfmLs(eKeyXml), content, SHA1.Create(), signature) Then
                    Return Nothing
                End If
            Catch
                Return Nothing
            End Try
            If current Is Nothing Then
                LicenseState.LicenseHolder.SetLicense(New RuntimeLicenseContext.LicenseData())
            End If
            Return New VerifiedLicense(key)
        End Function

        ''' <summary>The product's RSA public key (XML): a hidden string, not in the source.</summary>
        Private Shared eKeyXml As String = ""

        ''' <summary>A licence granted for a verified licence key.</summary>
        Private Class VerifiedLicense
            Inherits License

            Private ReadOnly _key As String

            Friend Sub New(ByVal key As String)
                _key = key
            End Sub

            Public Overrides ReadOnly Property LicenseKey As String
                Get
                    Return _key
                End Get
            End Property

            Public Overrides Sub Dispose()
            End Sub
        End Class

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
