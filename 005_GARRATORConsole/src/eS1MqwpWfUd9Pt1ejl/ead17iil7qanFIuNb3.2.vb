' Runs the input object through a Rijndael CBC CryptoStream and returns the result as a string.
' The input is first turned into bytes using the value from elll60SekI. The stream's output is
' then collected in memory and converted back to a string.
Imports GARRATOR.Console
Imports System.IO
Imports System.Security.Cryptography

Namespace Global.eS1MqwpWfUd9Pt1ejl
    Partial Friend Class ead17iil7qanFIuNb3
        Inherits System.ComponentModel.LicenseProvider

        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Friend Shared Function e2HP6AEva(ByVal e As Object) As String

            ' Placeholder: the 32-byte key
            Dim keys(31) As Byte

            ' Placeholder: the 16-byte initialization vector
            Dim iv(15) As Byte

            Dim alg As RijndaelManaged = New RijndaelManaged()
            e0RlJor2KD(alg, CipherMode.CBC)
            Dim t As ICryptoTransform = CType(eS5lnxwFmR(alg, keys, iv), ICryptoTransform)
            Dim mstr As MemoryStream = New MemoryStream()
            ' In write mode, each byte written to cstr passes through t, and the output lands in
            ' mstr.
            Dim [cstr] As CryptoStream = New CryptoStream(mstr, t, CryptoStreamMode.Write)
            Dim systemKey As Object = elll60SekI()
            Dim ct As Byte() = CType(eYwlQTYf0c(systemKey, e), Byte())
            elJljoA1GT([cstr], ct, 0, ct.Length)
            ' A CBC CryptoStream holds back its last block until the final block is flushed. That
            ' is why mstr is read only after this call on cstr.
            eN0l7Y84RJ([cstr])
            Dim outBuf As Byte() = CType(evmloCADyp(mstr), Byte())
            e2GlDCedRY(mstr)
            e2GlDCedRY([cstr])
            ' outBuf holds only what reached mstr before the streams were handed to e2GlDCedRY.
            Return CStr(equlUSNLY5(outBuf))
        End Function
    End Class
End Namespace
