' Sets licence options on eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7 objects through static accessors:
' execution counts, expiration date and days, global time, instances, runtime, hardware-lock
' flags, tolerance level and licence-server settings. It also wraps a few calls to SortedList,
' Process, Math and DateTime. The nested class enAgVTWFK6vf1CesKb holds shared strings looked up
' by numeric index, and eAyVIrJUGPCdBYnpdM uses them as keys. eAyVIrJUGPCdBYnpdM writes its
' counters, two dates, an unsigned number and a text value into an encrypted key/value string, and
' reads them back from one. Its writer eb5g6pP0k and its reader erkOZgaJI use the same keys in the
' same order, so text from one can be fed to the other with the same key and IV.
Imports RemObjects.SDK, RemObjects.SDK.Server
Imports GARRATOR.Base.ASYNC
Imports GARRATOR.Base
Imports System.Management, System.Text
Imports System.Security.Cryptography, System.IO
Imports GARRATOR.Base.XML, GARRATOR.Base.IO, GARRATOR.Base.Converter

Namespace eW69ISp6NTL9La0bJt
    Partial Friend Class eiowYSLuNgTwMUVuTd
        Inherits System.ComponentModel.LicenseProvider

        ''' <summary>
        ''' Every accessor here follows one pattern. DirectCast throws InvalidCastException if
        ''' target is not the named licence type, and a Nothing target fails with
        ''' NullReferenceException when the member is accessed.
        ''' </summary>
        Friend Shared Sub e5NxWYFkEwa9FwiKVkV(target As Object, value As Boolean)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).Executions_Enabled = value
        End Sub

        Friend Shared Sub exqXlQFP6wcesJivH1N(target As Object, value As Integer)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).Executions = value
        End Sub

        Friend Shared Sub e1QuIQFwYXOT2QQ54mO(target As Object, value As Integer)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).Executions_Current = value
        End Sub

        Friend Shared Sub eT0BDUFjSUVDAvlnRbY(target As Object, value As Boolean)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).ExpirationDate_Enabled = value
        End Sub

        Friend Shared Sub eTv4upFVJRDC6lE4NIt(target As Object, value As DateTime)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).ExpirationDate = value
        End Sub

        Friend Shared Sub eeKkopFDg89AWSkjxLb(target As Object, value As Boolean)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).ExpirationDays_Enabled = value
        End Sub

        Friend Shared Sub eXpCaLFR8gI1MZF6PpP(target As Object, value As Integer)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).ExpirationDays = value
        End Sub

        Friend Shared Sub eZq4dRFcxAy73NJ9IDg(target As Object, value As Integer)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).ExpirationDays_Current = value
        End Sub

        Friend Shared Sub eGOdPOF6dnUhBE6iQLD(target As Object, value As Boolean)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).GlobalTime_Enabled = value
        End Sub

        Friend Shared Sub ePSLsGFNCpOU0cRFJVn(target As Object, value As Integer)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).GlobalTime = value
        End Sub

        Friend Shared Sub ecM8FuFa0JGyMKSCAZ9(target As Object, value As Integer)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).GlobalTime_Current = value
        End Sub

        Friend Shared Sub e9q42AFSVJXhrCSAxc5(target As Object, value As Boolean)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).Instances_Enabled = value
        End Sub

        Friend Shared Sub e4WJwCFYZiUF4sINwIB(target As Object, value As Integer)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).Instances = value
        End Sub

        Friend Shared Sub esmm5kFGCMlUqCoBMjH(target As Object, value As Boolean)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).Runtime_Enabled = value
        End Sub

        Friend Shared Sub evpUPYFUAUKuHyTXxFc(target As Object, value As Integer)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).Runtime = value
        End Sub

        Friend Shared Function eJ6Gt2F7sLshNpaqyb4(target As Object) As Object
            Return DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).LicenseInformation
        End Function

        ''' <summary>
        ''' Clears the SortedList passed in as target, so the caller must hand over a SortedList
        ''' object.
        ''' </summary>
        Friend Shared Sub e875HFFCRfiCyxJ0Kk9(target As Object)
            DirectCast(target, SortedList).Clear()
        End Sub

        ''' <summary>
        ''' SortedList.Add throws ArgumentException when the key is already present and
        ''' ArgumentNullException for a Nothing key. Callers that refill a list should clear it
        ''' first.
        ''' </summary>
        Friend Shared Sub eoxCTUFBn6w8Yvvg6Ou(target As Object, key As Object, value As Object)
            DirectCast(target, SortedList).Add(key, value)
        End Sub

        Friend Shared Sub egWFu4FEDUmqk7vTe7H(target As Object, value As Boolean)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).RequireLicenseServerValidation = value
        End Sub

        ''' <summary>
        ''' The value is cast to String with DirectCast, so Nothing passes through as Nothing, and
        ''' any non-string object throws.
        ''' </summary>
        Friend Shared Sub e20ie0F5QWnxqA6JFGE(target As Object, value As Object)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).LicenseServer = DirectCast(value, String)
        End Sub

        ''' <summary>
        ''' Same cast rule as the licence-server setter: only a String or Nothing is accepted as the
        ''' value.
        ''' </summary>
        Friend Shared Sub ephXDcFmxiJs7jjWtrH(target As Object, value As Object)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).HardwareID = DirectCast(value, String)
        End Sub

        Friend Shared Sub eHKbrSF3RxvWfjMqgK7(target As Object, value As Boolean)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).HardwareLock_Enabled = value
        End Sub

        Friend Shared Sub ehySQhFxrpYBHnrRDBS(target As Object, value As Boolean)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).HardwareLock_CPU = value
        End Sub

        Friend Shared Sub eltqPMFLWISSaPx4X44(target As Object, value As Boolean)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).HardwareLock_MAC = value
        End Sub

        Friend Shared Sub ex7DREFhV6noF3Waskh(target As Object, value As Boolean)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).HardwareLock_HDD = value
        End Sub

        Friend Shared Sub e2sbliF4kxRhkkdASFG(target As Object, value As Boolean)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).HardwareLock_Mainboard = value
        End Sub

        Friend Shared Sub ekRIrWFIGoPgglCiWOT(target As Object, value As Boolean)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).HardwareLock_OS = value
        End Sub

        Friend Shared Sub elYxX1FONWfZSOeqr9k(target As Object, value As Boolean)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).HardwareLock_BIOS = value
        End Sub

        Friend Shared Sub eqWUBRF91VJeHmMWGx2(target As Object, value As Integer)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).HardwareToleranceLevel = value
        End Sub

        Friend Shared Sub edmFVRFzRiM17tPDGY2(target As Object, value As Boolean)
            DirectCast(target, eR44sKVogUORJ0lINy.eHvJcpOjYnuuBIwkL7).TrialRestricted = value
        End Sub

        ''' <summary>
        ''' These four wrappers differ only in which nested type they cast target to before calling
        ''' its erkOZgaJI method. Passing an object of another nested type throws
        ''' InvalidCastException.
        ''' </summary>
        Friend Shared Sub eJoofFedMIJjWKg3BqR(target As Object)
            DirectCast(target, eiowYSLuNgTwMUVuTd.emF9q17d23dX67XpdT).erkOZgaJI()
        End Sub

        Friend Shared Sub eBoQoDeiM8d4QvNVQOI(target As Object)
            DirectCast(target, eiowYSLuNgTwMUVuTd.ePqvhF1ePDTOmGYkaU).erkOZgaJI()
        End Sub

        Friend Shared Sub eZb4iqetkKhYDL0OMNG(target As Object)
            DirectCast(target, eiowYSLuNgTwMUVuTd.eXatBxjX7jDmoJcYTb).erkOZgaJI()
        End Sub

        Friend Shared Sub elDuBJeWoBTaeujoZRT(target As Object)
            DirectCast(target, eiowYSLuNgTwMUVuTd.egErDqlQSfq5TJLUkO).erkOZgaJI()
        End Sub

        ''' <summary>
        ''' Returns the process name. For a process that has already exited, reading ProcessName
        ''' throws.
        ''' </summary>
        Friend Shared Function eNkpH4eH8CuNFTlIx8V(target As Object) As Object
            Return DirectCast(target, Process).ProcessName
        End Function

        ''' <summary>
        ''' Returns a Process array, which is empty rather than Nothing when no process has that
        ''' name. The name is compared without a file extension.
        ''' </summary>
        Friend Shared Function emgEeaeAowSTDfLtuW2(processName As Object) As Object
            Return Process.GetProcessesByName(DirectCast(processName, String))
        End Function

        ''' <summary>
        ''' Math.Abs throws OverflowException for Integer.MinValue, because its positive counterpart
        ''' does not fit in an Integer.
        ''' </summary>
        Friend Shared Function e3l2INef6ArLaAFyyxZ(value As Integer) As Integer
            Return Math.Abs(value)
        End Function

        ''' <summary>
        ''' The result is negative, zero or positive as first is earlier than, equal to or later
        ''' than second. Only ticks are compared, and DateTimeKind is ignored.
        ''' </summary>
        Friend Shared Function ewnZtOebQBue5beRLAt(first As DateTime, second As DateTime) As Integer
            Return DateTime.Compare(first, second)
        End Function

        ''' <summary>
        ''' This comparison is inclusive, so two equal instants return True.
        ''' </summary>
        Friend Shared Function epRsk1euDHKsEZG8n1U(first As DateTime, second As DateTime) As Boolean
            Return first >= second
        End Function

        ''' <summary>
        ''' Each shared field is filled once, at type initialization, from eGh4IvgxS with a fixed
        ''' index. Fields from e62ujmHdS onward serve as the key names that eAyVIrJUGPCdBYnpdM
        ''' writes and matches.
        ''' </summary>
        Friend Class enAgVTWFK6vf1CesKb
            Friend Shared erkOZgaJI As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22838)
            Friend Shared eoY0KhS3X As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22888)
            Friend Shared eEtsaMHTs As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22904)
            Friend Shared eL3HC88Ry As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22942)
            Friend Shared eVp6ggMQA As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22974)
            Friend Shared eb5g6pP0k As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23012)
            Friend Shared e6FJYUEFC As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23054)
            Friend Shared eY5VrnLmd As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23096)
            Friend Shared eeNm04wuk As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23134)
            Friend Shared emPiLmSKp As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23172)
            Friend Shared epTrdgmXS As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23218)
            Friend Shared euRTg1UCE As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23252)
            Friend Shared eJqZ5o6L8 As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23314)
            Friend Shared e8jeBLIJw As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23346)
            Friend Shared ePVqG7NVn As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23372)
            Friend Shared eko2mtovC As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23402)
            Friend Shared esZ7jXEsc As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23426)
            Friend Shared eURPI8WS2 As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23464)
            Friend Shared e3rA2iyUC As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23496)
            Friend Shared eHX4I42my As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23538)
            Friend Shared eE4aaIuuY As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23574)
            Friend Shared eXNQTssSk As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23612)
            Friend Shared eEewoeKO2 As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23646)
            Friend Shared eJcchU9yA As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23682)
            Friend Shared e62ujmHdS As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23710)
            Friend Shared eGTD0dQIA As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23716)
            Friend Shared egQjpgY3y As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23722)
            Friend Shared eeThaWMWj As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23728)
            Friend Shared esk9ogMfO As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23734)
            Friend Shared eZjLFm5aj As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23740)
            Friend Shared erOoi33J5 As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23746)
            Friend Shared e1QCNfO7w As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23752)
            Friend Shared eTfl5Mhrd As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23758)
            Friend Shared e0RnVGYhu As Object = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23766)
        End Class

        Partial Friend Class eAyVIrJUGPCdBYnpdM
            ''' <summary>
            ''' Both dates start as the date part of eAW6yPevtbkUVv3iKOe(), so the time of day is
            ''' dropped. They keep that value unless erkOZgaJI finds their keys.
            ''' </summary>
            Friend eeNm04wuk As DateTime = eAW6yPevtbkUVv3iKOe().Date
            Friend emPiLmSKp As DateTime = eAW6yPevtbkUVv3iKOe().Date
            Friend epTrdgmXS As Integer
            Friend euRTg1UCE As Integer
            ''' <summary>
            ''' This counter starts at 1 while the other counters start at 0, so a parsed string
            ''' that lacks its key leaves it at 1.
            ''' </summary>
            Friend eJqZ5o6L8 As Integer = 1
            Friend e8jeBLIJw As ULong
            Friend ePVqG7NVn As Integer
            Friend eko2mtovC As Object = ""
            ''' <summary>
            ''' Working buffer for eb5g6pP0k. e6FJYUEFC and eY5VrnLmd append to it, and after
            ''' encryption it holds the returned text, so concurrent calls on one instance share it.
            ''' </summary>
            Private esZ7jXEsc As Object = ""

            ''' <summary>
            ''' Decrypts data with AES-style Rijndael in CBC mode, using the given key and IV, then
            ''' reads key/value pairs into this instance's fields. Returns True when parsing
            ''' finishes.
            ''' </summary>
            Friend Function erkOZgaJI(data As String, key As Byte(), iv As Byte()) As Boolean
                ' RijndaelManaged keeps its default 128-bit block here, so the IV must be 16 bytes
                ' and the key 16, 24 or 32 bytes. Other sizes throw when the transform is created.
                Dim encrypted As Byte() = eZuI23ertr9f3pq3rj8(data)
                Dim rijndael As New RijndaelManaged()
                efflaxeZhZc0dOvJIgy(rijndael, CipherMode.CBC)
                Dim decryptor As ICryptoTransform = egPm2BeFVFYkdqFUYnG(rijndael, key, iv)
                Dim memory As New MemoryStream()
                Dim crypto As New CryptoStream(memory, decryptor, CryptoStreamMode.Write)
                efQUejeeX5pWZsD2yAC(crypto, encrypted, 0, encrypted.Length)
                ' A CryptoStream in write mode holds back its last block until the final block is
                ' flushed. The memory bytes are read only after this call so that the last block
                ' is not lost.
                epJefJeKq5Wt671jk0F(crypto)
                Dim plain As Byte() = eP2cq8e0SPDhik36vq0(memory)
                eY1lyBenk7o8Lw5ZVJX(memory)
                eY1lyBenk7o8Lw5ZVJX(crypto)
                ' Decryption and text decoding happen before the Try. A wrong key, a wrong IV or
                ' damaged input therefore leaves the method by exception instead of returning
                ' False.
                data = eV9CeveQ7Qpba7cO3a2(eqYi5ReXxeDbeAgPQqi(), plain, 0, plain.Length)
                Try
                    ' The text is split on '|' into alternating key and value pieces. For example,
                    ' "K1|5|K2|7|X" gives five parts, the loop runs for indexes 0 and 1, and the
                    ' trailing "X" has no partner and is ignored.
                    Dim parts As String() = eFNxpaeotth3nX2Pct8(data, New Char() {"|"c})
                    For index As Integer = 0 To parts.Length \ 2 - 1
                        ' Each even piece is compared with the shared key names. A matching key
                        ' stores the following piece in its field, an unknown key is skipped, and
                        ' a repeated key leaves its last value in place.
                        If ecJRDge1MtasoPYRDOO(parts(index * 2), eiowYSLuNgTwMUVuTd.enAgVTWFK6vf1CesKb.e62ujmHdS) Then
                            epTrdgmXS = eEtsaMHTs(parts(index * 2 + 1))
                        ElseIf ecJRDge1MtasoPYRDOO(parts(index * 2), eiowYSLuNgTwMUVuTd.enAgVTWFK6vf1CesKb.eGTD0dQIA) Then
                            euRTg1UCE = eEtsaMHTs(parts(index * 2 + 1))
                        ElseIf ecJRDge1MtasoPYRDOO(parts(index * 2), eiowYSLuNgTwMUVuTd.enAgVTWFK6vf1CesKb.egQjpgY3y) Then
                            eJqZ5o6L8 = eEtsaMHTs(parts(index * 2 + 1))
                        ElseIf ecJRDge1MtasoPYRDOO(parts(index * 2), eiowYSLuNgTwMUVuTd.enAgVTWFK6vf1CesKb.eeThaWMWj) Then
                            ePVqG7NVn = eEtsaMHTs(parts(index * 2 + 1))
                        ElseIf ecJRDge1MtasoPYRDOO(parts(index * 2), eiowYSLuNgTwMUVuTd.enAgVTWFK6vf1CesKb.esk9ogMfO) Then
                            e8jeBLIJw = eL3HC88Ry(parts(index * 2 + 1))
                        ElseIf ecJRDge1MtasoPYRDOO(parts(index * 2), eiowYSLuNgTwMUVuTd.enAgVTWFK6vf1CesKb.eZjLFm5aj) Then
                            ' The two dates go through eVp6ggMQA, so their values must be
                            ' eight-character year-month-day strings. Anything else throws and
                            ' ends in the Catch.
                            eeNm04wuk = eVp6ggMQA(parts(index * 2 + 1))
                        ElseIf ecJRDge1MtasoPYRDOO(parts(index * 2), eiowYSLuNgTwMUVuTd.enAgVTWFK6vf1CesKb.erOoi33J5) Then
                            emPiLmSKp = eVp6ggMQA(parts(index * 2 + 1))
                        ElseIf ecJRDge1MtasoPYRDOO(parts(index * 2), eiowYSLuNgTwMUVuTd.enAgVTWFK6vf1CesKb.e1QCNfO7w) Then
                            ' The text value is stored as it stands, without conversion.
                            eko2mtovC = parts(index * 2 + 1)
                        End If
                    Next
                Catch
                    Return False
                End Try
                Return True
            End Function

            ''' <summary>
            ''' Returns True only when value matches the shared string at index 23772, as tested by
            ''' ecJRDge1MtasoPYRDOO.
            ''' </summary>
            Friend Function eoY0KhS3X(value As String) As Boolean
                If ecJRDge1MtasoPYRDOO(value, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23772)) Then
                    Return True
                End If
                Return False
            End Function

            ''' <summary>
            ''' Integer conversion used for the counter fields. What happens on empty or non-numeric
            ''' text depends on efCbRnepRg7f4P8olab.
            ''' </summary>
            Friend Function eEtsaMHTs(value As String) As Integer
                Return efCbRnepRg7f4P8olab(value)
            End Function

            ''' <summary>
            ''' Unsigned conversion for the e8jeBLIJw field, kept separate because that field is a
            ''' ULong rather than an Integer.
            ''' </summary>
            Friend Function eL3HC88Ry(value As String) As ULong
                Return eWfFZse2BgN7bolNELE(value)
            End Function

            ''' <summary>
            ''' Takes the year from offsets 0–3, the month from 4–5 and the day from 6–7, then
            ''' converts each piece. A month outside 1–12, or a day outside that month, makes the
            ''' DateTime constructor throw ArgumentOutOfRangeException.
            ''' </summary>
            Friend Function eVp6ggMQA(value As String) As DateTime
                Dim year As String = eiDEAbey4xsHNwIQWUV(value, 0, 4)
                Dim month As String = eiDEAbey4xsHNwIQWUV(value, 4, 2)
                Dim day As String = eiDEAbey4xsHNwIQWUV(value, 6, 2)
                Return New DateTime(efCbRnepRg7f4P8olab(year), efCbRnepRg7f4P8olab(month), efCbRnepRg7f4P8olab(day))
            End Function

            ''' <summary>
            ''' Writes the fields as key/value text, encrypts it with the same Rijndael CBC settings
            ''' that erkOZgaJI decrypts with, and returns the encoded result. The keys come in the
            ''' same order and set that the reader matches.
            ''' </summary>
            Friend Function eb5g6pP0k(key As Byte(), iv As Byte()) As String
                ' The buffer is reset first. Otherwise it would still hold the previous call's
                ' encrypted result, and the new pairs would be appended after it.
                esZ7jXEsc = ""
                ' Keys and values alternate. The reader pairs pieces by position, so the text that
                ' eY5VrnLmd appends for each value must split the same way. The two dates must
                ' come out in the eight-character form that eVp6ggMQA parses.
                e6FJYUEFC(eiowYSLuNgTwMUVuTd.enAgVTWFK6vf1CesKb.e62ujmHdS)
                eY5VrnLmd(epTrdgmXS)
                e6FJYUEFC(eiowYSLuNgTwMUVuTd.enAgVTWFK6vf1CesKb.eGTD0dQIA)
                eY5VrnLmd(euRTg1UCE)
                e6FJYUEFC(eiowYSLuNgTwMUVuTd.enAgVTWFK6vf1CesKb.egQjpgY3y)
                eY5VrnLmd(eJqZ5o6L8)
                e6FJYUEFC(eiowYSLuNgTwMUVuTd.enAgVTWFK6vf1CesKb.eeThaWMWj)
                eY5VrnLmd(ePVqG7NVn)
                e6FJYUEFC(eiowYSLuNgTwMUVuTd.enAgVTWFK6vf1CesKb.esk9ogMfO)
                eY5VrnLmd(e8jeBLIJw)
                e6FJYUEFC(eiowYSLuNgTwMUVuTd.enAgVTWFK6vf1CesKb.eZjLFm5aj)
                eY5VrnLmd(eeNm04wuk)
                e6FJYUEFC(eiowYSLuNgTwMUVuTd.enAgVTWFK6vf1CesKb.erOoi33J5)
                eY5VrnLmd(emPiLmSKp)
                e6FJYUEFC(eiowYSLuNgTwMUVuTd.enAgVTWFK6vf1CesKb.e1QCNfO7w)
                eY5VrnLmd(eko2mtovC)
                ' The text is turned into bytes with the same eqYi5ReXxeDbeAgPQqi() encoding that
                ' erkOZgaJI decodes with. A different encoding would garble the text on the way
                ' back.
                Dim plain As Byte() = egGAuNekaDsjHsLUYwQ(eqYi5ReXxeDbeAgPQqi(), esZ7jXEsc)
                Dim rijndael As New RijndaelManaged()
                efflaxeZhZc0dOvJIgy(rijndael, CipherMode.CBC)
                Dim encryptor As ICryptoTransform = eeIKSreP0mYXZtZWeEZ(rijndael, key, iv)
                Dim memory As New MemoryStream()
                Dim crypto As New CryptoStream(memory, encryptor, CryptoStreamMode.Write)
                efQUejeeX5pWZsD2yAC(crypto, plain, 0, plain.Length)
                ' As in the reader, the final block must be flushed into memory before its bytes
                ' are taken. Otherwise the padded last block is missing and later decryption
                ' fails.
                epJefJeKq5Wt671jk0F(crypto)
                Dim encrypted As Byte() = eP2cq8e0SPDhik36vq0(memory)
                eY1lyBenk7o8Lw5ZVJX(memory)
                eY1lyBenk7o8Lw5ZVJX(crypto)
                ' The encrypted bytes are kept in the buffer as well as returned, which is why the
                ' next call must reset the buffer first.
                esZ7jXEsc = e6bvjOewJA30YmfWS7i(encrypted)
                Return esZ7jXEsc
            End Function

            ''' <summary>
            ''' Appends value to the buffer. When the buffer already has content, the separator at
            ''' index 23778 goes in first, so an empty buffer never starts with a separator.
            ''' </summary>
            Friend Sub e6FJYUEFC(value As String)
                If e8gnU1ejtCktydsBm2q(esZ7jXEsc) > 0 Then
                    esZ7jXEsc = eXHTpOeVwRxggpBI2FA(esZ7jXEsc, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(23778))
                End If
                esZ7jXEsc = eXHTpOeVwRxggpBI2FA(esZ7jXEsc, value)
            End Sub
        End Class
    End Class
End Namespace
