Imports System.ComponentModel
Imports System.IO
Imports System.Security.Cryptography

Namespace Global.eS1MqwpWfUd9Pt1ejl
    Partial Friend Class ead17iil7qanFIuNb3

        ''' <summary>
        ''' Grants a licence only when the console's licence file was read and verified
        ''' (GARRATOR_License.ValidateLicense); without one it refuses.
        ''' </summary>
        Public Overrides Function GetLicense(ByVal context As LicenseContext, ByVal type As Type, ByVal instance As Object, ByVal allowExceptions As Boolean) As License
            If GARRATOR.Console.GARRATOR_License.GetCurrentLicense() IsNot Nothing AndAlso GARRATOR.Console.GARRATOR_License.ValidateLicense(False).Success Then
                Return New VerifiedLicense(type)
            End If
            If allowExceptions Then Throw New LicenseException(type, instance)
            Return Nothing
        End Function

        Private NotInheritable Class VerifiedLicense
            Inherits License

            Private ReadOnly _key As String

            Public Sub New(ByVal type As Type)
                _key = type.FullName
            End Sub

            Public Overrides ReadOnly Property LicenseKey As String
                Get
                    Return _key
                End Get
            End Property

            Public Overrides Sub Dispose()
            End Sub
        End Class

        ' The calls e2HP6AEva makes, each a single framework call.

        Private Shared Sub e0RlJor2KD(ByVal alg As Object, ByVal mode As CipherMode)
            DirectCast(alg, SymmetricAlgorithm).Mode = mode
        End Sub

        Private Shared Function eS5lnxwFmR(ByVal alg As Object, ByVal key As Byte(), ByVal iv As Byte()) As Object
            Return DirectCast(alg, SymmetricAlgorithm).CreateEncryptor(key, iv)
        End Function

        Private Shared Function elll60SekI() As Object
            Return System.Text.Encoding.UTF8
        End Function

        Private Shared Function eYwlQTYf0c(ByVal encoding As Object, ByVal text As Object) As Object
            Return DirectCast(encoding, System.Text.Encoding).GetBytes(CStr(text))
        End Function

        Private Shared Sub elJljoA1GT(ByVal stream As Object, ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer)
            DirectCast(stream, Stream).Write(buffer, offset, count)
        End Sub

        Private Shared Sub eN0l7Y84RJ(ByVal stream As Object)
            DirectCast(stream, CryptoStream).FlushFinalBlock()
        End Sub

        Private Shared Function evmloCADyp(ByVal stream As Object) As Object
            Return DirectCast(stream, MemoryStream).ToArray()
        End Function

        Private Shared Sub e2GlDCedRY(ByVal stream As Object)
            DirectCast(stream, Stream).Close()
        End Sub

        Private Shared Function equlUSNLY5(ByVal data As Object) As Object
            Return Convert.ToBase64String(DirectCast(data, Byte()))
        End Function
    End Class
End Namespace
