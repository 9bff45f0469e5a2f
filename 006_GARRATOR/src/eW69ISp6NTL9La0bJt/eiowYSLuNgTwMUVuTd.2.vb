Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Security.Cryptography
Imports System.Text

Namespace eW69ISp6NTL9La0bJt
    Partial Friend Class eiowYSLuNgTwMUVuTd
        Inherits LicenseProvider

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function e7TXf39A2(ByVal e As Object) As String
            Dim secretKey() As Byte = Encoding.ASCII.GetBytes("KEY_PLACEHOLDER_32_BYTES_0000000")

            Dim iv() As Byte = New Byte(15) {}
            iv(0) = 255
            iv(1) = 102
            iv(2) = 155
            iv(3) = 219
            iv(4) = 214
            iv(5) = 170
            iv(6) = 111
            iv(7) = 25
            iv(8) = 253
            iv(9) = 29
            iv(10) = 110
            iv(11) = 168
            iv(12) = 241
            iv(13) = 93
            iv(14) = 3
            iv(15) = 211

            Dim aes As RijndaelManaged = New RijndaelManaged()
            ehoDLi81Ij(aes, CipherMode.CBC)

            Dim transform As ICryptoTransform = DirectCast(eVED5a6E9L(aes, secretKey, iv), ICryptoTransform)

            Dim ms As MemoryStream = New MemoryStream()
            Dim cs As CryptoStream = New CryptoStream(ms, transform, CryptoStreamMode.Write)

            Dim textEncoding As Object = evpDoUi0JA()
            Dim inputBytes() As Byte = DirectCast(etuDx5s8Cd(textEncoding, e), Byte())

            eEgDHb4wtK(cs, inputBytes, 0, inputBytes.Length)
            eS0D13788N(cs)

            Dim outputBytes() As Byte = DirectCast(elbDAF7cGG(ms), Byte())

            eeIDr4HTlZ(ms)
            eeIDr4HTlZ(cs)

            Return DirectCast(e2cDkmMNKn(outputBytes), String)
        End Function
    End Class
End Namespace
