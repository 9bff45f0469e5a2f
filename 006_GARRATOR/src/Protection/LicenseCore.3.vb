Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports eW69ISp6NTL9La0bJt

Namespace Protection
' The targets of LicenseCore's pass-through helpers that no file holds. Where the same job stands
' in eiowYSLuNgTwMUVuTd or MachineLicenseProvider under another name, they call it.
Partial Friend Class LicenseCore
    Inherits System.ComponentModel.LicenseProvider

    ''' <summary>The hardware ID (MachineLicenseProvider.GetUdid).</summary>
    Friend Shared Function BuildFlagsA(ByVal cpu As Boolean, ByVal hdd As Boolean, ByVal mac As Boolean, ByVal mb As Boolean, ByVal win As Boolean, ByVal ram As Boolean) As Object
        Return MachineLicenseProvider.GetUdid(cpu, hdd, mac, mb, win, ram)
    End Function

    ''' <summary>The hardware ID with the alternate mainboard source (MachineLicenseProvider.GetUdidAlt).</summary>
    Friend Shared Function BuildFlagsB(ByVal cpu As Boolean, ByVal hdd As Boolean, ByVal mac As Boolean, ByVal mb As Boolean, ByVal win As Boolean, ByVal ram As Boolean) As Object
        Return MachineLicenseProvider.GetUdidAlt(cpu, hdd, mac, mb, win, ram)
    End Function

    ''' <summary>Reads the stored text file fileName in folder ("" when it can't be read).</summary>
    Friend Shared Function ReadValue(ByVal folder As Object, ByVal fileName As Object) As Object
        Return eiowYSLuNgTwMUVuTd.ergJym73e(folder, fileName)
    End Function

    ''' <summary>Writes text to the file fileName in folder; the number of bytes written.</summary>
    Friend Shared Function ComputeChecksum(ByVal folder As Object, ByVal fileName As Object, ByVal data As Object) As UInteger
        Return eiowYSLuNgTwMUVuTd.e62EbwOEo(folder, fileName, data)
    End Function

    Friend Shared Function EncryptValue(ByVal value As Object) As Object
        Return eiowYSLuNgTwMUVuTd.e7TXf39A2(value)
    End Function

    Friend Shared Function DecryptValue(ByVal value As Object) As Object
        Return System.Convert.FromBase64String(DirectCast(value, String))
    End Function

    Friend Shared Function DecodeValue(ByVal value As Object) As Object
        Return Encoding.Unicode.GetString(DirectCast(value, Byte()))
    End Function

    Friend Shared Function TransformValue(ByVal value As Object) As Object
        Return System.Convert.ToBase64String(DirectCast(value, Byte()))
    End Function

    Friend Shared Function CombineValues(ByVal first As Object, ByVal second As Object) As Object
        Return String.Concat(DirectCast(first, String), DirectCast(second, String))
    End Function

    Friend Shared Function JoinValues(ByVal first As Object, ByVal second As Object) As Object
        Return Path.Combine(DirectCast(first, String), DirectCast(second, String))
    End Function

    Friend Shared Function CreateValue() As Object
        Return New ArrayList()
    End Function

    Friend Shared Function GetKeyValue() As Object
        Return Microsoft.Win32.Registry.CurrentUser
    End Function

    Friend Shared Function IsReady() As Boolean
        Return Environment.UserInteractive
    End Function

    Friend Shared Function GetDomainValue() As Object
        Return AppDomain.CurrentDomain
    End Function

    Friend Shared Sub ShowMessage(ByVal message As Object)
        eiowYSLuNgTwMUVuTd.ShowMessage(message)
    End Sub

    ''' <summary>Signature checks with an RSA public key given in its XML form.</summary>
    Friend Class LicenseCipher
        ''' <summary>True when signature is the key's SHA-1 RSA signature of data.</summary>
        Friend Function Verify(ByVal keyXml As String, ByVal data As Byte(), ByVal signature As Byte()) As Boolean
            Return eiowYSLuNgTwMUVuTd.e1Y7FfmLs(keyXml).euRTg1UCE(data, SHA1.Create(), signature)
        End Function

        ''' <summary>The HMAC-SHA1 of data under key.</summary>
        Friend Function Transform(ByVal data As Byte(), ByVal key As Byte()) As Byte()
            Using hmac As New HMACSHA1(key)
                Return hmac.ComputeHash(data)
            End Using
        End Function
    End Class

    ''' <summary>A digest that data is checked against.</summary>
    Friend Class LicenseHash
        Friend Expected As Byte() = New Byte(-1) {}

        ''' <summary>True when the SHA-1 digest of data is the expected one.</summary>
        Friend Function Verify(ByVal data As Byte()) As Boolean
            Using sha As SHA1 = SHA1.Create()
                Return Check(sha.ComputeHash(data))
            End Using
        End Function

        ''' <summary>True when data is the expected digest.</summary>
        Friend Function Check(ByVal data As Byte()) As Boolean
            If data Is Nothing OrElse data.Length <> Expected.Length OrElse data.Length = 0 Then
                Return False
            End If
            For index As Integer = 0 To data.Length - 1
                If data(index) <> Expected(index) Then
                    Return False
                End If
            Next
            Return True
        End Function
    End Class

    ''' <summary>Reads UTF-16 text from bytes.</summary>
    Friend Class LicenseEncoder
        Friend Function Verify(ByVal data As Byte()) As Object
            Return Encoding.Unicode.GetString(data)
        End Function
    End Class
End Class
End Namespace

Namespace TextTools
    Friend Class TextConverter
        ''' <summary>The value as text.</summary>
        Friend Shared Function Convert(ByVal value As Object) As Object
            Return System.Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)
        End Function
    End Class
End Namespace
