Imports System.ComponentModel
Imports System.IO
Imports System.Management
Imports System.Net.NetworkInformation
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Text
Imports Protection

Namespace eW69ISp6NTL9La0bJt
    ' The helpers that the product's licence code calls and that no file holds. Most stand for a
    ' helper of Protection.LicenseCore or of this class under another name, and call it.
    Partial Friend Class eiowYSLuNgTwMUVuTd
        Inherits LicenseProvider

        ' Set by the type initialiser (eiowYSLuNgTwMUVuTd.vb).
        Private Shared e3uDRB05ls As Boolean
        Private Shared eeyDtfJ854 As Boolean
        Private Shared e5MDPuq0LG As Byte()
        Private Shared eA1Dj1wXlj As Byte()
        Private Shared eghD3Ou2sC As Byte()
        Private Shared e75DTwuL9k As SortedList
        Private Shared ea9DeQLjhX As SortedList
        Private Shared eDmDd9BRKN As Object
        Private Shared eQ3D6WHrsb As Object
        Private Shared ek7D9w41jj As Object

        ''' <summary>
        ''' The obfuscator's opaque guards in the type initialiser. Their values are fixed by the
        ''' code they guard: only this pair reaches the initialiser's end without writing to a
        ''' buffer before it exists.
        ''' </summary>
        Private Shared Function eUQ2crXuA() As Boolean
            Return False
        End Function

        Private Shared Function ePF3hBWTv() As Boolean
            Return True
        End Function

        ''' <summary>The protector's per-instance hook; it gates nothing.</summary>
        Friend Shared Sub InitializeProvider(ByVal instance As Object)
            eqLwDPNQ3qImNnO8ic.ModuleInitializer.Initialize()
        End Sub

        ''' <summary>
        ''' Fills buffer with the record of the first network adapter that has a hardware address,
        ''' as the IP Helper call GetAdaptersInfo does: 0 on success, 111 (buffer overflow) with
        ''' the size needed in size, 232 (no data) when there is no such adapter.
        ''' </summary>
        Friend Shared Function eggasL8aU(ByVal buffer As IntPtr, ByRef size As Long) As Integer
            Dim address As Byte() = Nothing
            For Each adapter As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                Dim bytes As Byte() = adapter.GetPhysicalAddress().GetAddressBytes()
                If adapter.NetworkInterfaceType <> NetworkInterfaceType.Loopback AndAlso bytes.Length > 0 Then
                    address = bytes
                    Exit For
                End If
            Next
            If address Is Nothing Then
                Return 232
            End If
            Dim needed As Integer = Marshal.SizeOf(GetType(FrameworkLicenseProvider.IpAdapterInfo))
            If size < needed Then
                size = needed
                Return 111
            End If
            Dim info As New FrameworkLicenseProvider.IpAdapterInfo()
            info.AdapterName = ""
            info.Description = ""
            info.Address = New Byte(7) {}
            info.AddressLength = CUInt(Math.Min(address.Length, 8))
            Array.Copy(address, info.Address, CInt(info.AddressLength))
            Marshal.StructureToPtr(info, buffer, False)
            Return 0
        End Function

        ' The hardware identifiers, each read once (GetStringSet1 to GetStringSet7).
        Friend Shared Function emP1eOr3wETK5roMygj() As Object
            Return GetMacAddress()
        End Function

        Private Shared Function e65cF8rX2hSfWFes4R5() As Object
            Return eg1TVew0j()
        End Function

        Private Shared Function ekGVhjr1oTD0LmeqCYQ() As Object
            Return eh1MMhojS()
        End Function

        Private Shared Function e2RdbEr0f8Xt2RLird1() As Object
            Return ee4RAEUtf()
        End Function

        ' WMI.
        Private Shared Function e1A8Yarx34fuSGQeOfx(ByVal item As Object, ByVal name As Object) As Object
            Return LicenseCore.ManagementObjectItem(item, name)
        End Function

        Private Shared Function eHUS9fr7YXopwNktfpo(ByVal item As Object) As Object
            Return LicenseCore.ManagementObjectProperties(item)
        End Function

        Private Shared Function eFwnjqrCiiWrUZTiDev(ByVal properties As Object, ByVal name As Object) As Object
            Return LicenseCore.PropertyItem(properties, name)
        End Function

        Private Shared Function e7slourBJ4NkChcInU2(ByVal data As Object) As Object
            Return LicenseCore.PropertyValue(data)
        End Function

        Private Shared Function enM4wurYlSuBrOtYiYh(ByVal wmiClass As Object) As Object
            Return GetManagementInstances(wmiClass)
        End Function

        Private Shared Function e9XHZTrGhEEkwWSjwof(ByVal instances As Object) As Object
            Return GetInstanceEnumerator(instances)
        End Function

        Private Shared Function eOlTRRrEvMZyaT5HPxX(ByVal enumerator As Object) As Boolean
            Return LicenseCore.ManagementEnumeratorMoveNext(enumerator)
        End Function

        Private Shared Function ewOAHRrUyhMwL30DTl4(ByVal enumerator As Object) As Object
            Return LicenseCore.ManagementEnumeratorCurrent(enumerator)
        End Function

        Private Shared Function eKSuGar5y5QkNhhuKWM(ByVal query As Object) As Object
            Return LicenseCore.SearcherGet(New ManagementObjectSearcher(DirectCast(query, String)))
        End Function

        Private Shared Function eaSh1HrIqXY46WUktwj(ByVal searcher As Object) As Object
            Return LicenseCore.SearcherGet(searcher)
        End Function

        Private Shared Function eLFYwdrmfhEBnqxMPJL(ByVal instances As Object, ByVal propertyName As Object) As Object
            Return e3HP0mQsU(instances, propertyName)
        End Function

        Private Shared Function e8yZKRr4OqE9c6FKKUB(ByVal className As Object, ByVal propertyName As Object) As Object
            Return eKJtDqseu(className, propertyName)
        End Function

        ' Lists and enumerators.
        Private Shared Sub eHnHjcr9nopLddZMQwy(ByVal list As Object, ByVal value As Object)
            LicenseCore.ListAdd(list, value)
        End Sub

        Private Shared Function efM7tKrzgeC7YGrOH3f(ByVal list As Object) As Object
            Return LicenseCore.ListGetEnumerator(list)
        End Function

        Private Shared Function ePti0KZHBBjY2ywEjyo(ByVal enumerator As Object) As Boolean
            Return LicenseCore.EnumeratorMoveNext(enumerator)
        End Function

        Private Shared Function eHt4wFZdkA7YewDuacq(ByVal enumerator As Object) As Object
            Return LicenseCore.EnumeratorCurrent(enumerator)
        End Function

        Private Shared Sub eJ2jNSrcVod290dDHkc(ByVal value As Object)
            ReleaseObject(value)
        End Sub

        ' Text.
        Private Shared Function eCYtgIri21pWxQ97nHe(ByVal first As Object, ByVal second As Object) As Boolean
            Return StringsEqual(first, second)
        End Function

        Friend Shared Function ecJRDge1MtasoPYRDOO(ByVal first As Object, ByVal second As Object) As Boolean
            Return StringsEqual(first, second)
        End Function

        Private Shared Function ebQWksrOZcUdTq8xiFL(ByVal first As Object, ByVal second As Object) As Boolean
            Return LicenseCore.StringNotEquals(first, second)
        End Function

        Private Shared Function ewSAPP86DOZq9ULBRx8(ByVal text As Object) As Integer
            Return GetStringLength(text)
        End Function

        Friend Shared Function e8gnU1ejtCktydsBm2q(ByVal text As Object) As Integer
            Return GetStringLength(text)
        End Function

        Private Shared Function ejyokarFffs9ogGy3xR(ByVal first As Object, ByVal second As Object) As Object
            Return ConcatTwo(first, second)
        End Function

        Friend Shared Function eXHTpOeVwRxggpBI2FA(ByVal first As Object, ByVal second As Object) As Object
            Return ConcatTwo(first, second)
        End Function

        Private Shared Function eZynnE8RJKpg7RehxoX(ByVal first As Object, ByVal second As Object, ByVal third As Object) As Object
            Return ConcatThree(first, second, third)
        End Function

        Private Shared Function ehiC85rhOeRsJjI5ODQ(ByVal first As Object, ByVal second As Object, ByVal third As Object, ByVal fourth As Object) As Object
            Return LicenseCore.ConcatFour(first, second, third, fourth)
        End Function

        Private Shared Function e5mJHery0IREBKxyWbh(ByVal text As Object, ByVal index As Integer, ByVal value As Object) As Object
            Return InsertText(text, index, value)
        End Function

        Private Shared Function ejkAdt8GSDi10SLiyo0(ByVal text As Object, ByVal oldValue As Object, ByVal newValue As Object) As Object
            Return ReplaceText(text, oldValue, newValue)
        End Function

        Private Shared Function e2Byn7ZAZmTFoMme0K1(ByVal text As Object, ByVal part As Object) As Integer
            Return LicenseCore.StringIndexOf(text, part)
        End Function

        Private Shared Function e6ufF2ZiIsR72HLlpnT(ByVal text As Object, ByVal index As Integer) As Char
            Return LicenseCore.StringCharAt(text, index)
        End Function

        Private Shared Function eyFJgMZtVsKt9UpKjjH(ByVal value As Integer) As Char
            Return LicenseCore.IntToChar(value)
        End Function

        Private Shared Function eKu9UOZfMFEJw7U5HPU(ByVal text As Object, ByVal separators As Object) As Object
            Return LicenseCore.StringSplit(text, separators)
        End Function

        Friend Shared Function eFNxpaeotth3nX2Pct8(ByVal text As Object, ByVal separators As Object) As Object
            Return LicenseCore.StringSplit(text, separators)
        End Function

        Friend Shared Function eiDEAbey4xsHNwIQWUV(ByVal text As Object, ByVal startIndex As Integer, ByVal length As Integer) As Object
            Return LicenseCore.StringSubstring(text, startIndex, length)
        End Function

        Private Shared Function eCHxVJrLLIv46yQf6o9(ByVal text As Object) As Object
            Return LicenseCore.StringToUpper(text)
        End Function

        Private Shared Function ettS7Cr2vuu3LV9wc6d(ByVal text As Object) As Object
            Return LicenseCore.StringToUpper(text)
        End Function

        Private Shared Function emAYStZWa51gqIREdpx(ByVal text As Object) As Object
            Return LicenseCore.StringTrim(text)
        End Function

        Friend Shared Function efCbRnepRg7f4P8olab(ByVal text As Object) As Integer
            Return System.Convert.ToInt32(DirectCast(text, String))
        End Function

        Friend Shared Function eWfFZse2BgN7bolNELE(ByVal text As Object) As ULong
            Return System.Convert.ToUInt64(DirectCast(text, String))
        End Function

        ' Encodings, Base64 and streams.
        Private Shared Function eBRoBGrNJ88isrhxsou() As Object
            Return LoadUnicodeEncoding()
        End Function

        Private Shared Function ex1pMNreGS17wQWVweG() As Object
            Return LoadUnicodeEncoding()
        End Function

        Friend Shared Function eqYi5ReXxeDbeAgPQqi() As Object
            Return LoadUnicodeEncoding()
        End Function

        Private Shared Function evpDoUi0JA() As Object
            Return LoadUnicodeEncoding()
        End Function

        Private Shared Function eRiiTdrjJD6qSjT7jnt(ByVal name As Object) As Object
            Return Encoding.GetEncoding(DirectCast(name, String))
        End Function

        Private Shared Function ewjbqK8aCe4PfMd72e0(ByVal textEncoding As Object, ByVal text As Object) As Object
            Return EncodeString(textEncoding, text)
        End Function

        Friend Shared Function egGAuNekaDsjHsLUYwQ(ByVal textEncoding As Object, ByVal text As Object) As Object
            Return EncodeString(textEncoding, text)
        End Function

        Private Shared Function etuDx5s8Cd(ByVal textEncoding As Object, ByVal text As Object) As Object
            Return EncodeString(textEncoding, text)
        End Function

        Private Shared Function ee82KJrao9hZ9ja1IMc(ByVal textEncoding As Object, ByVal bytes As Object, ByVal index As Integer, ByVal count As Integer) As Object
            Return DecodeBytes(textEncoding, bytes, index, count)
        End Function

        Friend Shared Function eV9CeveQ7Qpba7cO3a2(ByVal textEncoding As Object, ByVal bytes As Object, ByVal index As Integer, ByVal count As Integer) As Object
            Return DecodeBytes(textEncoding, bytes, index, count)
        End Function

        Friend Shared Function e6bvjOewJA30YmfWS7i(ByVal bytes As Object) As Object
            Return LicenseCore.ToBase64(bytes)
        End Function

        Private Shared Function e2cDkmMNKn(ByVal bytes As Object) As Object
            Return LicenseCore.ToBase64(bytes)
        End Function

        Friend Shared Function eZuI23ertr9f3pq3rj8(ByVal text As Object) As Byte()
            Return DirectCast(LicenseCore.FromBase64(text), Byte())
        End Function

        Private Shared Function e3F3eGrDdrd5JcHxhLx(ByVal stream As Object) As Long
            Return GetStreamLength(stream)
        End Function

        Private Shared Function euVxNerRMDbcmLgJE6a(ByVal stream As Object, ByVal buffer As Object, ByVal offset As Integer, ByVal count As Integer) As Integer
            Return StreamRead(stream, buffer, offset, count)
        End Function

        Private Shared Sub e8UWWqr6Hk1phRZw0kE(ByVal stream As Object, ByVal buffer As Object, ByVal offset As Integer, ByVal count As Integer)
            StreamWrite(stream, buffer, offset, count)
        End Sub

        Friend Shared Sub efQUejeeX5pWZsD2yAC(ByVal stream As Object, ByVal buffer As Object, ByVal offset As Integer, ByVal count As Integer)
            StreamWrite(stream, buffer, offset, count)
        End Sub

        Private Shared Sub eEgDHb4wtK(ByVal stream As Object, ByVal buffer As Object, ByVal offset As Integer, ByVal count As Integer)
            StreamWrite(stream, buffer, offset, count)
        End Sub

        Friend Shared Sub eY1lyBenk7o8Lw5ZVJX(ByVal stream As Object)
            LicenseCore.StreamClose(stream)
        End Sub

        Private Shared Sub eeIDr4HTlZ(ByVal stream As Object)
            LicenseCore.StreamClose(stream)
        End Sub

        Friend Shared Function eP2cq8e0SPDhik36vq0(ByVal stream As Object) As Byte()
            Return DirectCast(LicenseCore.MemoryStreamToArray(stream), Byte())
        End Function

        Private Shared Function elbDAF7cGG(ByVal stream As Object) As Object
            Return LicenseCore.MemoryStreamToArray(stream)
        End Function

        ' AES (Rijndael).
        Friend Shared Sub efflaxeZhZc0dOvJIgy(ByVal algorithm As Object, ByVal mode As CipherMode)
            LicenseCore.SetCipherMode(algorithm, mode)
        End Sub

        Private Shared Sub ehoDLi81Ij(ByVal algorithm As Object, ByVal mode As CipherMode)
            LicenseCore.SetCipherMode(algorithm, mode)
        End Sub

        Private Shared Sub eMxEhQZc1ZXZifvfZ0d(ByVal algorithm As Object, ByVal mode As CipherMode)
            LicenseCore.SetCipherMode(algorithm, mode)
        End Sub

        Friend Shared Function eeIKSreP0mYXZtZWeEZ(ByVal algorithm As Object, ByVal key As Object, ByVal iv As Object) As ICryptoTransform
            Return DirectCast(LicenseCore.CreateEncryptor(algorithm, key, iv), ICryptoTransform)
        End Function

        Private Shared Function eVED5a6E9L(ByVal algorithm As Object, ByVal key As Object, ByVal iv As Object) As Object
            Return LicenseCore.CreateEncryptor(algorithm, key, iv)
        End Function

        Friend Shared Function egPm2BeFVFYkdqFUYnG(ByVal algorithm As Object, ByVal key As Object, ByVal iv As Object) As ICryptoTransform
            Return DirectCast(LicenseCore.CreateDecryptor(algorithm, key, iv), ICryptoTransform)
        End Function

        Friend Shared Sub epJefJeKq5Wt671jk0F(ByVal stream As Object)
            LicenseCore.CryptoFlushFinalBlock(stream)
        End Sub

        Private Shared Sub eS0D13788N(ByVal stream As Object)
            LicenseCore.CryptoFlushFinalBlock(stream)
        End Sub

        ' RSA key.
        Private Shared Sub efx86ZrwLMNnG5VXoJH(ByVal key As Object, ByVal xml As Object)
            LoadKeyXml(key, xml)
        End Sub

        ' Files and the evaluation state store.
        Private Shared Function epqAiHrPLY3xFkaDR3g(ByVal folder As Object, ByVal fileName As Object) As Object
            Return eGMdvRdhD(folder, fileName)
        End Function

        Private Shared Function eN4GtfrkNVAyPCnmvYN(ByVal data As Object, ByVal folder As Object, ByVal fileName As Object) As UInteger
            Return emy6eojqA(data, folder, fileName)
        End Function

        ''' <summary>Writes data as text in the given encoding to the file fileName in folder.</summary>
        Private Shared Function eMIRiFrVI95lhZNhylk(ByVal folder As Object, ByVal fileName As Object, ByVal textEncoding As Object, ByVal data As Object) As Boolean
            Try
                File.WriteAllText(Path.Combine(DirectCast(folder, String), DirectCast(fileName, String)), DirectCast(data, String), DirectCast(textEncoding, Encoding))
                Return True
            Catch
                Return False
            End Try
        End Function

        ' The file calls that eGMdvRdhD and emy6eojqA make (CreateFile, GetFileSize, ReadFile,
        ' WriteFile, CloseHandle), over managed file streams: a handle numbers an open stream.
        Private Shared ReadOnly eHandles As New Dictionary(Of UInteger, FileStream)()
        Private Shared eNextHandle As UInteger = 1UI
        Private Shared eLastError As Integer

        ''' <summary>
        ''' Opens fileName for reading (access &H80000000) or writing (&H40000000); disposition 2
        ''' creates or truncates, 3 opens an existing file. UInteger.MaxValue when it fails.
        ''' </summary>
        Private Shared Function ewlUFExxp(ByVal fileName As String, ByVal access As UInteger, ByVal share As UInteger, ByVal security As IntPtr, ByVal disposition As UInteger, ByVal flags As UInteger, ByVal template As IntPtr) As UInteger
            Try
                Dim stream As FileStream
                If (access And &H40000000UI) <> 0UI Then
                    stream = New FileStream(fileName, If(disposition = 2UI, FileMode.Create, FileMode.OpenOrCreate), FileAccess.Write, FileShare.Read)
                Else
                    stream = New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                End If
                SyncLock eHandles
                    Dim handle As UInteger = eNextHandle
                    eNextHandle += 1UI
                    eHandles(handle) = stream
                    Return handle
                End SyncLock
            Catch ex As Exception
                eLastError = Marshal.GetHRForException(ex) And &HFFFF
                Return UInteger.MaxValue
            End Try
        End Function

        Private Shared Function eStream(ByVal handle As UInteger) As FileStream
            SyncLock eHandles
                Return eHandles(handle)
            End SyncLock
        End Function

        Private Shared Function eMTiIycAZ(ByVal handle As UInteger, ByVal sizeHigh As IntPtr) As UInteger
            Return CUInt(eStream(handle).Length)
        End Function

        Private Shared Function eZVv96CY2(ByVal handle As UInteger, ByVal buffer As Byte(), ByVal count As UInteger, ByRef bytesRead As UInteger, ByVal overlapped As IntPtr) As Boolean
            Dim stream As FileStream = eStream(handle)
            Dim total As Integer = 0
            Do While total < count
                Dim read As Integer = stream.Read(buffer, total, CInt(count) - total)
                If read = 0 Then Exit Do
                total += read
            Loop
            bytesRead = CUInt(total)
            Return True
        End Function

        Private Shared Function eZZyamD6g(ByVal handle As UInteger, ByVal bytes As Byte(), ByVal count As UInteger, ByRef bytesWritten As UInteger, ByVal overlapped As IntPtr) As Boolean
            Try
                eStream(handle).Write(bytes, 0, CInt(count))
                bytesWritten = count
                Return True
            Catch ex As Exception
                eLastError = Marshal.GetHRForException(ex) And &HFFFF
                Return False
            End Try
        End Function

        Private Shared Sub eD6l9Q275(ByVal handle As UInteger)
            Dim stream As FileStream = Nothing
            SyncLock eHandles
                If eHandles.TryGetValue(handle, stream) Then
                    eHandles.Remove(handle)
                End If
            End SyncLock
            If stream IsNot Nothing Then
                stream.Close()
            End If
        End Sub

        Private Shared Function eGI3cDrSLiSco62Kfo2() As Integer
            Return eLastError
        End Function

        ' Runtime and reflection.
        Friend Shared Function eAW6yPevtbkUVv3iKOe() As DateTime
            Return LicenseCore.GetNow()
        End Function

        Private Shared Sub eQJ66vrpt3ZMwoniYBm()
            eqLwDPNQ3qImNnO8ic.ModuleInitializer.Initialize()
        End Sub

        Private Shared Function e8iDZX8lr(ByVal name As Object) As Object
            Return System.Reflection.Assembly.Load(name.ToString())
        End Function

        Private Shared Function eDqAkDvx5(ByVal uri As Object) As Object
            Return DirectCast(uri, Uri).AbsolutePath
        End Function

        Private Shared Sub eInLPilhN(ByVal message As Object)
            ShowMessage(message)
        End Sub

        Private Shared Sub ePQXjiZaCSpejn5wQfQ(ByVal stream As Object)
            LicenseCore.StreamClose(stream)
        End Sub

        Private Shared Function eX0Rp8Z6IeXrUTexwqw(ByVal list As Object, ByVal key As Object, ByVal value As Object) As Object
            eoxCTUFBn6w8Yvvg6Ou(list, key, value)
            Return list
        End Function

        Private Shared Sub eX7AkQZRqqQemAZacRL(ByVal value As Object)
            ReleaseObject(value)
        End Sub

        Private Shared Function evT0RpZSfSqO8s5DoYN(ByVal value As Object) As Object
            Return LicenseCore.CallConvert(value)
        End Function

        Private Shared Function eye6xBZYlAxgX5dXdN3(ByVal stream As Object) As Object
            Return LicenseCore.MemoryStreamToArray(stream)
        End Function

        ' The monitors of the evaluation and verification limits; erkOZgaJI stops one.
        Friend Class emF9q17d23dX67XpdT
            Friend Shared Instance As Object
            Friend CheckTimer As System.Threading.Timer

            Friend Sub erkOZgaJI()
                If CheckTimer IsNot Nothing Then
                    CheckTimer.Dispose()
                End If
                Instance = Nothing
            End Sub
        End Class

        Friend Class ePqvhF1ePDTOmGYkaU
            Inherits emF9q17d23dX67XpdT
        End Class

        Friend Class eXatBxjX7jDmoJcYTb
            Inherits emF9q17d23dX67XpdT
        End Class

        Friend Class egErDqlQSfq5TJLUkO
            Inherits emF9q17d23dX67XpdT
        End Class

        Partial Friend Class eAyVIrJUGPCdBYnpdM
            ''' <summary>
            ''' Appends one value after its key: a number or text as it is, a date as the eight
            ''' year-month-day digits that eVp6ggMQA reads.
            ''' </summary>
            Friend Sub eY5VrnLmd(ByVal value As Object)
                If TypeOf value Is DateTime Then
                    e6FJYUEFC(DirectCast(value, DateTime).ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture))
                Else
                    e6FJYUEFC(System.Convert.ToString(value, Globalization.CultureInfo.InvariantCulture))
                End If
            End Sub
        End Class
    End Class
End Namespace

Namespace e9Fw2jHq0F0Gxw4HJt
    ''' <summary>Numbered string lookups of the obfuscator: the strings stay hidden.</summary>
    Friend Class ecvJC9PC7GqKosHgkW
        Friend Shared Function eGh4IvgxS(ByVal id As Integer) As String
            Return String.Empty
        End Function
    End Class

    Friend Class StringTable
        Friend Shared Function GetString(ByVal id As Integer) As String
            Return String.Empty
        End Function
    End Class
End Namespace

Namespace EncodedStrings
    ''' <summary>Numbered string lookup (hidden) and the file an assembly was loaded from.</summary>
    Friend Class StringStore
        Friend Shared Function GetString(ByVal id As Integer) As String
            Return String.Empty
        End Function

        Friend Shared Function GetAssemblyLocation(ByVal target As Object) As Object
            Return DirectCast(target, System.Reflection.Assembly).Location
        End Function
    End Class
End Namespace

Namespace RuntimeResources
    ''' <summary>Numbered string lookup (hidden) and the file an assembly was loaded from.</summary>
    Friend Class StringProvider
        Friend Shared Function GetString(ByVal id As Integer) As String
            Return EncodedStrings.StringStore.GetString(id)
        End Function

        Friend Shared Function GetAssemblyPath(ByVal target As Object) As Object
            Return EncodedStrings.StringStore.GetAssemblyLocation(target)
        End Function
    End Class
End Namespace

Namespace eqLwDPNQ3qImNnO8ic
    ''' <summary>The protector's runtime hook; it gates nothing.</summary>
    Friend Class ModuleInitializer
        Friend Shared Sub Initialize()
        End Sub
    End Class
End Namespace

Namespace ed1TtHmelaA5AWxMQg
    ''' <summary>The obfuscator's metadata-token lookup: the type that a TypeDef token names in this module.</summary>
    Friend Class el7qlGwWmJDMoiF2Hg
        Friend Shared Function e53w34m968awCm9P85taUZe(ByVal token As Integer) As RuntimeTypeHandle
            Return GetType(el7qlGwWmJDMoiF2Hg).Module.ResolveType(token).TypeHandle
        End Function
    End Class
End Namespace
