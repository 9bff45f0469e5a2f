' Gives the rest of the class a set of shared one-call helpers: each takes its arguments as
' Object, casts them with DirectCast to the concrete type, and forwards to a single framework
' member or to another member of the class or of the license state holders. The areas covered are
' WMI queries, registry, reflection, unmanaged memory, streams, symmetric crypto, Base64,
' collections and license context data. The helpers hold no state of their own, so they can be
' called in any order; any order that matters comes from the wrapped APIs, such as calling
' MoveNext before Current and freeing each allocated block. Every helper carries NoInlining, so
' each one keeps its own stack frame.
Imports System.ComponentModel
Imports System.IO
Imports System.Management
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.Win32
Namespace Protection
Partial Friend Class LicenseCore
    Inherits LicenseProvider

    ''' <summary>
    ''' Returns the WMI object the enumerator points at. Valid only after
    ''' ManagementEnumeratorMoveNext has returned True. If the argument is another enumerator type,
    ''' DirectCast throws InvalidCastException and does not return Nothing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ManagementEnumeratorCurrent(ByVal enumerator As Object) As Object
        Return DirectCast(enumerator, ManagementObjectCollection.ManagementObjectEnumerator).Current
    End Function

    ''' <summary>
    ''' Gives the property collection of a WMI object, to be read with PropertyItem and then
    ''' PropertyValue.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ManagementObjectProperties(ByVal item As Object) As Object
        Return DirectCast(item, ManagementBaseObject).Properties
    End Function

    ''' <summary>
    ''' Looks a property up by name in a PropertyDataCollection. A name the WMI class does not
    ''' define makes the collection throw rather than return Nothing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function PropertyItem(ByVal properties As Object, ByVal name As Object) As Object
        Return DirectCast(properties, PropertyDataCollection)(DirectCast(name, String))
    End Function

    ''' <summary>
    ''' The value of a WMI property can be Nothing when the property is unset on that instance, so
    ''' callers that cast or call string methods on the result must allow for it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function PropertyValue(ByVal data As Object) As Object
        Return DirectCast(data, PropertyData).Value
    End Function

    ''' <summary>
    ''' Advances a WMI enumerator and returns False once the collection is exhausted. It must be
    ''' called before the first Current read.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ManagementEnumeratorMoveNext(ByVal enumerator As Object) As Boolean
        Return DirectCast(enumerator, ManagementObjectCollection.ManagementObjectEnumerator).MoveNext()
    End Function

    ''' <summary>
    ''' Forwards unchanged to TransformValue. The cast and the result type are left to that member.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallTransform(ByVal value As Object) As Object
        Return TransformValue(value)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallCombine(ByVal first As Object, ByVal second As Object) As Object
        Return CombineValues(first, second)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallCreate() As Object
        Return CreateValue()
    End Function

    ''' <summary>
    ''' Reads a property straight off a WMI object by name, the short form of PropertyItem over
    ''' ManagementObjectProperties. A non-string name fails the cast with InvalidCastException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ManagementObjectItem(ByVal item As Object, ByVal name As Object) As Object
        Return DirectCast(item, ManagementBaseObject)(DirectCast(name, String))
    End Function

    ''' <summary>
    ''' ToUpper uses the current culture, so the result for some letters can differ between machines
    ''' with different culture settings.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function StringToUpper(ByVal text As Object) As Object
        Return DirectCast(text, String).ToUpper()
    End Function

    ''' <summary>
    ''' String.Concat treats any Nothing argument as empty. A non-string argument throws
    ''' InvalidCastException instead of being converted.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ConcatFour(ByVal first As Object, ByVal second As Object, ByVal third As Object, ByVal fourth As Object) As Object
        Return String.Concat(DirectCast(first, String), DirectCast(second, String), DirectCast(third, String), DirectCast(fourth, String))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallJoin(ByVal first As Object, ByVal second As Object) As Object
        Return JoinValues(first, second)
    End Function

    ''' <summary>
    ''' Runs the searcher's WMI query and returns the ManagementObjectCollection. Its enumerator is
    ''' then driven through ManagementEnumeratorMoveNext and ManagementEnumeratorCurrent.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function SearcherGet(ByVal searcher As Object) As Object
        Return DirectCast(searcher, ManagementObjectSearcher).Get()
    End Function

    ''' <summary>
    ''' Uses the shared String.Equals, which is ordinal and case-sensitive and accepts Nothing on
    ''' either side. Two Nothing values count as equal, so this returns False for them.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function StringNotEquals(ByVal first As Object, ByVal second As Object) As Boolean
        Return Not String.Equals(DirectCast(first, String), DirectCast(second, String))
    End Function

    ''' <summary>
    ''' ArrayList.Add returns the zero-based index at which the value was stored. For example, the
    ''' third add to an empty list returns 2.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ListAdd(ByVal list As Object, ByVal value As Object) As Integer
        Return DirectCast(list, ArrayList).Add(value)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ListGetEnumerator(ByVal list As Object) As Object
        Return DirectCast(list, ArrayList).GetEnumerator()
    End Function

    ''' <summary>
    ''' Works for any IEnumerator, including those from ListGetEnumerator and
    ''' HashtableGetEnumerator. For a Hashtable enumerator the value is a DictionaryEntry boxed as
    ''' Object.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function EnumeratorCurrent(ByVal enumerator As Object) As Object
        Return DirectCast(enumerator, IEnumerator).Current
    End Function

    ''' <summary>
    ''' Chars throws IndexOutOfRangeException when index is negative or not below the string length.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function StringCharAt(ByVal text As Object, ByVal index As Integer) As Char
        Return DirectCast(text, String).Chars(index)
    End Function

    ''' <summary>
    ''' Convert.ToChar(Integer) throws OverflowException for values outside 0 to 65535. For example,
    ''' 65 gives "A" and -1 throws.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function IntToChar(ByVal value As Integer) As Char
        Return System.Convert.ToChar(value)
    End Function

    ''' <summary>
    ''' Trim strips leading and trailing white space only. Inner spaces stay, so " a b " becomes "a
    ''' b".
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function StringTrim(ByVal text As Object) As Object
        Return DirectCast(text, String).Trim()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function EnumeratorMoveNext(ByVal enumerator As Object) As Boolean
        Return DirectCast(enumerator, IEnumerator).MoveNext()
    End Function

    ''' <summary>
    ''' IndexOf with a String argument uses a culture-sensitive comparison and returns -1 when the
    ''' part is absent. For an empty part it returns 0.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function StringIndexOf(ByVal text As Object, ByVal part As Object) As Integer
        Return DirectCast(text, String).IndexOf(DirectCast(part, String))
    End Function

    ''' <summary>
    ''' Splits on each character in the separator array, and adjacent separators produce empty
    ''' entries. For example, "a;;b" split on ";" gives three items, the middle one empty.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function StringSplit(ByVal text As Object, ByVal separators As Object) As Object
        Return DirectCast(text, String).Split(DirectCast(separators, Char()))
    End Function

    ''' <summary>
    ''' Marshal.SizeOf gives the unmanaged size of the structure type, which can differ from its
    ''' managed size because of marshaling layout.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function MarshalSizeOf(ByVal structureType As System.Type) As Integer
        Return Marshal.SizeOf(structureType)
    End Function

    ''' <summary>
    ''' AllocHGlobal returns unmanaged memory that is not zeroed. Each block must be released once
    ''' through MarshalFree, or it leaks for the life of the process.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function MarshalAlloc(ByVal size As IntPtr) As IntPtr
        Return Marshal.AllocHGlobal(size)
    End Function

    ''' <summary>
    ''' ReAllocHGlobal can move the block. After this call only the returned pointer is valid, and
    ''' the old one must not be freed or read.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function MarshalReAlloc(ByVal pointer As IntPtr, ByVal size As IntPtr) As IntPtr
        Return Marshal.ReAllocHGlobal(pointer, size)
    End Function

    ''' <summary>
    ''' PtrToStructure copies the unmanaged bytes into a new managed object. Later writes to the
    ''' block do not change the object already returned.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function MarshalPtrToStructure(ByVal pointer As IntPtr, ByVal structureType As System.Type) As Object
        Return Marshal.PtrToStructure(pointer, structureType)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub MarshalFree(ByVal pointer As IntPtr)
        Marshal.FreeHGlobal(pointer)
    End Sub

    ''' <summary>
    ''' Assembly.FullName includes name, version, culture and public key token in one string, so
    ''' comparisons on it are sensitive to any of those parts.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function AssemblyFullName(ByVal target As Object) As Object
        Return DirectCast(target, System.Reflection.Assembly).FullName
    End Function

    ''' <summary>
    ''' The SortedList indexer getter returns Nothing for a missing key instead of throwing, so
    ''' callers cannot tell a missing key from a stored Nothing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function SortedListItem(ByVal list As Object, ByVal key As Object) As Object
        Return DirectCast(list, SortedList)(key)
    End Function

    ''' <summary>
    ''' Lists the assemblies named in this assembly's metadata as AssemblyName entries. Nothing is
    ''' loaded by this call. AssemblyNameFullName reads each entry's display name.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function AssemblyReferences(ByVal target As Object) As Object
        Return DirectCast(target, System.Reflection.Assembly).GetReferencedAssemblies()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function AssemblyNameFullName(ByVal name As Object) As Object
        Return DirectCast(name, AssemblyName).FullName
    End Function

    ''' <summary>
    ''' GetManifestResourceStream returns Nothing when no embedded resource has that exact,
    ''' case-sensitive name. The caller owns the stream and closes it through StreamClose.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function AssemblyResourceStream(ByVal target As Object, ByVal name As Object) As Object
        Return DirectCast(target, System.Reflection.Assembly).GetManifestResourceStream(DirectCast(name, String))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ReaderBaseStream(ByVal reader As Object) As Object
        Return DirectCast(reader, BinaryReader).BaseStream
    End Function

    ''' <summary>
    ''' Setting Position on a stream that cannot seek throws NotSupportedException. The reader's
    ''' BaseStream must be seekable for this to work.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub StreamSetPosition(ByVal stream As Object, ByVal position As Long)
        DirectCast(stream, Stream).Position = position
    End Sub

    ''' <summary>
    ''' ReadBytes returns a shorter array when the stream ends early, and an empty one at end of
    ''' stream, instead of throwing. Callers that need exactly count bytes must check the length.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ReaderReadBytes(ByVal reader As Object, ByVal count As Integer) As Object
        Return DirectCast(reader, BinaryReader).ReadBytes(count)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallGetKey() As Object
        Return GetKeyValue()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallIsReady() As Boolean
        Return IsReady()
    End Function

    ''' <summary>
    ''' OpenSubKey returns Nothing when the subkey does not exist. Passing True for writable
    ''' requires write access to the key.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function RegistryOpenSubKey(ByVal key As Object, ByVal name As Object, ByVal writable As Boolean) As Object
        Return DirectCast(key, RegistryKey).OpenSubKey(DirectCast(name, String), writable)
    End Function

    ''' <summary>
    ''' GetValue returns Nothing when the named value is absent, and it returns the stored type as
    ''' is, such as String, Integer or Byte().
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function RegistryGetValue(ByVal key As Object, ByVal name As Object) As Object
        Return DirectCast(key, RegistryKey).GetValue(DirectCast(name, String))
    End Function

    ''' <summary>
    ''' Casts all four arguments and forwards to LicenseCipher.Verify. A wrong type in any position
    ''' throws InvalidCastException before Verify runs.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CipherVerify(ByVal cipher As Object, ByVal text As Object, ByVal data As Object, ByVal signature As Object) As Boolean
        Return DirectCast(cipher, LicenseCore.LicenseCipher).Verify(DirectCast(text, String), DirectCast(data, Byte()), DirectCast(signature, Byte()))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallConvert(ByVal value As Object) As Object
        Return TextTools.TextConverter.Convert(value)
    End Function

    ''' <summary>
    ''' File.Exists returns False, without throwing, for Nothing, empty or malformed paths and when
    ''' access is denied, so False does not always mean the file is missing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function FileExists(ByVal path As Object) As Boolean
        Return File.Exists(DirectCast(path, String))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallRead(ByVal first As Object, ByVal second As Object) As Object
        Return ReadValue(first, second)
    End Function

    ''' <summary>
    ''' Environment.GetFolderPath resolves the special folder for the current user or machine,
    ''' depending on which folder is asked for.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetFolderPath(ByVal folder As Environment.SpecialFolder) As Object
        Return Environment.GetFolderPath(folder)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallDecode(ByVal value As Object) As Object
        Return DecodeValue(value)
    End Function

    ''' <summary>
    ''' Decodes with the supplied Encoding instance. Bytes that are not valid in that encoding are
    ''' replaced rather than rejected by the default decoders.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function EncodingGetString(ByVal textEncoding As Object, ByVal bytes As Object) As Object
        Return DirectCast(textEncoding, Encoding).GetString(DirectCast(bytes, Byte()))
    End Function

    ''' <summary>
    ''' Environment.TickCount counts milliseconds since system start in an Int32. It wraps to
    ''' negative after about 24.9 days, so elapsed time must be taken as a difference of two
    ''' readings.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetTickCount() As Integer
        Return Environment.TickCount
    End Function

    ''' <summary>
    ''' CreateSubKey opens the subkey if it already exists and creates it otherwise. The returned
    ''' key is writable and must be closed with RegistryClose.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function RegistryCreateSubKey(ByVal key As Object, ByVal name As Object) As Object
        Return DirectCast(key, RegistryKey).CreateSubKey(DirectCast(name, String))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CipherTransform(ByVal cipher As Object, ByVal data As Object, ByVal key As Object) As Object
        Return DirectCast(cipher, LicenseCore.LicenseCipher).Transform(DirectCast(data, Byte()), DirectCast(key, Byte()))
    End Function

    ''' <summary>
    ''' SetValue picks the registry value kind from the runtime type of value. For example, a String
    ''' is stored as a string and an Integer as a DWORD.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub RegistrySetValue(ByVal key As Object, ByVal name As Object, ByVal value As Object)
        DirectCast(key, RegistryKey).SetValue(DirectCast(name, String), value)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub RegistryClose(ByVal key As Object)
        DirectCast(key, RegistryKey).Close()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallChecksum(ByVal first As Object, ByVal second As Object, ByVal third As Object) As UInteger
        Return ComputeChecksum(first, second, third)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub StreamClose(ByVal stream As Object)
        DirectCast(stream, Stream).Close()
    End Sub

    ''' <summary>
    ''' The mode must be set before CreateEncryptor or CreateDecryptor, because each transform takes
    ''' the algorithm's settings when it is created.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetCipherMode(ByVal algorithm As Object, ByVal mode As CipherMode)
        DirectCast(algorithm, SymmetricAlgorithm).Mode = mode
    End Sub

    ''' <summary>
    ''' CreateEncryptor throws CryptographicException when the key or IV length does not fit the
    ''' algorithm. For example, a 16-byte IV is needed for a 128-bit block size in CBC mode.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CreateEncryptor(ByVal algorithm As Object, ByVal key As Object, ByVal iv As Object) As Object
        Return DirectCast(algorithm, SymmetricAlgorithm).CreateEncryptor(DirectCast(key, Byte()), DirectCast(iv, Byte()))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallBuildFlagsA(ByVal flag1 As Boolean, ByVal flag2 As Boolean, ByVal flag3 As Boolean, ByVal flag4 As Boolean, ByVal flag5 As Boolean, ByVal flag6 As Boolean) As Object
        Return BuildFlagsA(flag1, flag2, flag3, flag4, flag5, flag6)
    End Function

    ''' <summary>
    ''' FlushFinalBlock writes the padded last block and must come before MemoryStreamToArray reads
    ''' the output. Calling it a second time on the same stream throws.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CryptoFlushFinalBlock(ByVal stream As Object)
        DirectCast(stream, CryptoStream).FlushFinalBlock()
    End Sub

    ''' <summary>
    ''' ToArray copies the whole stream content no matter what Position is, and it still works after
    ''' the MemoryStream has been closed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function MemoryStreamToArray(ByVal stream As Object) As Object
        Return DirectCast(stream, MemoryStream).ToArray()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ToBase64(ByVal bytes As Object) As Object
        Return System.Convert.ToBase64String(DirectCast(bytes, Byte()))
    End Function

    ''' <summary>
    ''' FromBase64String throws FormatException for text with a bad length or invalid characters.
    ''' White space inside the text is ignored.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function FromBase64(ByVal text As Object) As Object
        Return System.Convert.FromBase64String(DirectCast(text, String))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CreateDecryptor(ByVal algorithm As Object, ByVal key As Object, ByVal iv As Object) As Object
        Return DirectCast(algorithm, SymmetricAlgorithm).CreateDecryptor(DirectCast(key, Byte()), DirectCast(iv, Byte()))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub ReaderClose(ByVal reader As Object)
        DirectCast(reader, BinaryReader).Close()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function HashVerify(ByVal hash As Object, ByVal data As Object) As Boolean
        Return DirectCast(hash, LicenseCore.LicenseHash).Verify(DirectCast(data, Byte()))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function HashCheck(ByVal hash As Object, ByVal data As Object) As Boolean
        Return DirectCast(hash, LicenseCore.LicenseHash).Check(DirectCast(data, Byte()))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ReaderReadInt32(ByVal reader As Object) As Integer
        Return DirectCast(reader, BinaryReader).ReadInt32()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SortedListSetItem(ByVal list As Object, ByVal key As Object, ByVal value As Object)
        DirectCast(list, SortedList)(key) = value
    End Sub

    ''' <summary>
    ''' Reads the current license straight from the shared LicenseState.LicenseHolder. Whatever
    ''' CallSetLicense stored there is what later callers see.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetCurrentLicense() As Object
        Return LicenseState.LicenseHolder.CurrentLicense
    End Function

    ''' <summary>
    ''' These setters write one field each on a RuntimeLicenseContext.LicenseData instance. Any
    ''' other object fails the cast with InvalidCastException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetLicenseLocation(ByVal data As Object, ByVal location As LicenseLocationTypes.LocationKind)
        DirectCast(data, RuntimeLicenseContext.LicenseData).LicenseLocation = location
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetLicenseStatus(ByVal data As Object, ByVal status As LicenseStatusTypes.StatusKind)
        DirectCast(data, RuntimeLicenseContext.LicenseData).LicenseStatus = status
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetLicenseStatusExternalAssembly(ByVal data As Object, ByVal status As LicenseStatusTypes.StatusKind)
        DirectCast(data, RuntimeLicenseContext.LicenseData).LicenseStatus_ExternalAssembly = status
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetLicenseStatusHdd(ByVal data As Object, ByVal status As LicenseStatusTypes.StatusKind)
        DirectCast(data, RuntimeLicenseContext.LicenseData).LicenseStatus_HDD = status
    End Sub

    ''' <summary>
    ''' UsageMode tells whether the context is running or being used in a designer. The base
    ''' LicenseContext reports Runtime.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ContextUsageMode(ByVal context As Object) As LicenseUsageMode
        Return DirectCast(context, LicenseContext).UsageMode
    End Function

    ''' <summary>
    ''' On the base LicenseContext, GetSavedLicenseKey returns Nothing. A saved key comes back only
    ''' when the context is one that stores keys, such as a design-time context.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ContextGetSavedKey(ByVal context As Object, ByVal licensedType As System.Type, ByVal resourceAssembly As Object) As Object
        Return DirectCast(context, LicenseContext).GetSavedLicenseKey(licensedType, DirectCast(resourceAssembly, System.Reflection.Assembly))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallEncrypt(ByVal value As Object) As Object
        Return EncryptValue(value)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallDecrypt(ByVal value As Object) As Object
        Return DecryptValue(value)
    End Function

    ''' <summary>
    ''' On the base LicenseContext, SetSavedLicenseKey does nothing. A key is kept only by contexts
    ''' that override it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub ContextSetSavedKey(ByVal context As Object, ByVal licensedType As System.Type, ByVal key As Object)
        DirectCast(context, LicenseContext).SetSavedLicenseKey(licensedType, DirectCast(key, String))
    End Sub

    ''' <summary>
    ''' Substring throws ArgumentOutOfRangeException when startIndex plus length passes the end of
    ''' the string. For example, "abcd" with 2 and 3 throws.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function StringSubstring(ByVal text As Object, ByVal startIndex As Integer, ByVal length As Integer) As Object
        Return DirectCast(text, String).Substring(startIndex, length)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallBuildFlagsB(ByVal flag1 As Boolean, ByVal flag2 As Boolean, ByVal flag3 As Boolean, ByVal flag4 As Boolean, ByVal flag5 As Boolean, ByVal flag6 As Boolean) As Object
        Return BuildFlagsB(flag1, flag2, flag3, flag4, flag5, flag6)
    End Function

    ''' <summary>
    ''' Hashtable enumeration order is not defined, so code using DictionaryEnumeratorKey and
    ''' DictionaryEnumeratorValue must not depend on entry order.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function HashtableGetEnumerator(ByVal table As Object) As Object
        Return DirectCast(table, Hashtable).GetEnumerator()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function DictionaryEnumeratorKey(ByVal enumerator As Object) As Object
        Return DirectCast(enumerator, IDictionaryEnumerator).Key
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function DictionaryEnumeratorValue(ByVal enumerator As Object) As Object
        Return DirectCast(enumerator, IDictionaryEnumerator).Value
    End Function

    ''' <summary>
    ''' Fills the whole buffer with bytes from the given Random instance, whose sequence is fixed by
    ''' its seed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub RandomNextBytes(ByVal generator As Object, ByVal buffer As Object)
        DirectCast(generator, Random).NextBytes(DirectCast(buffer, Byte()))
    End Sub

    ''' <summary>
    ''' Array.Copy throws when either range runs past its array and converts element types where
    ''' allowed. It handles overlapping ranges within one array correctly.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub ArrayCopy(ByVal source As Object, ByVal sourceIndex As Integer, ByVal destination As Object, ByVal destinationIndex As Integer, ByVal length As Integer)
        Array.Copy(DirectCast(source, Array), sourceIndex, DirectCast(destination, Array), destinationIndex, length)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function EncoderVerify(ByVal encoder As Object, ByVal data As Object) As Object
        Return DirectCast(encoder, LicenseCore.LicenseEncoder).Verify(DirectCast(data, Byte()))
    End Function

    ''' <summary>
    ''' Encodes only bytes from offset to offset plus length. For example, offset 4 and length 3 on
    ''' a 10-byte array encodes bytes 4 to 6 into four Base64 characters.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ToBase64Range(ByVal bytes As Object, ByVal offset As Integer, ByVal length As Integer) As Object
        Return System.Convert.ToBase64String(DirectCast(bytes, Byte()), offset, length)
    End Function

    ''' <summary>
    ''' GetCallingAssembly returns the assembly of the method that called this helper. NoInlining
    ''' keeps this frame from being folded into its caller, which would change which assembly is
    ''' reported.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetCallingAssemblyRef() As Object
        Return System.Reflection.Assembly.GetCallingAssembly()
    End Function

    ''' <summary>
    ''' Compares with the Assembly inequality operator, which checks the two references for the same
    ''' assembly.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function AssemblyNotEquals(ByVal first As Object, ByVal second As Object) As Boolean
        Return DirectCast(first, System.Reflection.Assembly) <> DirectCast(second, System.Reflection.Assembly)
    End Function

    ''' <summary>
    ''' Returns the assembly that contains this class, whichever assembly made the call.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetExecutingAssemblyRef() As Object
        Return System.Reflection.Assembly.GetExecutingAssembly()
    End Function

    ''' <summary>
    ''' ArrayList index access throws ArgumentOutOfRangeException for an index that is negative or
    ''' not below ListCount.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ListItem(ByVal list As Object, ByVal index As Integer) As Object
        Return DirectCast(list, ArrayList)(index)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function AssemblyResourceNames(ByVal target As Object) As Object
        Return DirectCast(target, System.Reflection.Assembly).GetManifestResourceNames()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ListCount(ByVal list As Object) As Integer
        Return DirectCast(list, ArrayList).Count
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallGetDomain() As Object
        Return GetDomainValue()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function DomainBaseDirectory(ByVal domain As Object) As Object
        Return DirectCast(domain, AppDomain).BaseDirectory
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function DirectoryExists(ByVal path As Object) As Boolean
        Return Directory.Exists(DirectCast(path, String))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ListIndexOf(ByVal list As Object, ByVal value As Object) As Integer
        Return DirectCast(list, ArrayList).IndexOf(value)
    End Function

    ''' <summary>
    ''' PrivateBinPath can be Nothing when not set. When set, it is a semicolon-separated list of
    ''' directories under the domain's base directory.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function DomainSetupInformation(ByVal domain As Object) As Object
        Return DirectCast(domain, AppDomain).SetupInformation
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function SetupPrivateBinPath(ByVal setup As Object) As Object
        Return DirectCast(setup, AppDomainSetup).PrivateBinPath
    End Function

    ''' <summary>
    ''' AppDomain.GetData returns Nothing for a name that was never set in the domain.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function DomainGetData(ByVal domain As Object, ByVal name As Object) As Object
        Return DirectCast(domain, AppDomain).GetData(DirectCast(name, String))
    End Function

    ''' <summary>
    ''' Directory.GetFiles throws DirectoryNotFoundException for a missing path, so DirectoryExists
    ''' can be checked first. It returns full paths matching the pattern in the top directory only.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function DirectoryGetFiles(ByVal path As Object, ByVal pattern As Object) As Object
        Return Directory.GetFiles(DirectCast(path, String), DirectCast(pattern, String))
    End Function

    ''' <summary>
    ''' Reads the usage mode from the static LicenseManager, not from a given context, so it
    ''' reflects the process-wide setting.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ManagerUsageMode() As LicenseUsageMode
        Return LicenseManager.UsageMode
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallSetLicense(ByVal value As Object)
        LicenseState.LicenseHolder.SetLicense(value)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetCurrentProcessRef() As Object
        Return System.Diagnostics.Process.GetCurrentProcess()
    End Function

    ''' <summary>
    ''' MainWindowHandle is IntPtr.Zero when the process has no visible main window, for example in
    ''' a console or service process.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ProcessMainWindowHandle(ByVal target As Object) As IntPtr
        Return DirectCast(target, System.Diagnostics.Process).MainWindowHandle
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallShowMessage(ByVal message As Object)
        ShowMessage(message)
    End Sub

    ''' <summary>
    ''' DateTime.Now is local time, so it shifts with time zone and daylight-saving changes.
    ''' Comparisons over long spans can move by an hour.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetNow() As DateTime
        Return DateTime.Now
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetLicenseLocation(ByVal data As Object) As LicenseLocationTypes.LocationKind
        Return DirectCast(data, RuntimeLicenseContext.LicenseData).LicenseLocation
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetLicenseStatus(ByVal data As Object) As LicenseStatusTypes.StatusKind
        Return DirectCast(data, RuntimeLicenseContext.LicenseData).LicenseStatus
    End Function

    ''' <summary>
    ''' Writes the Custom_Enabled flag on the LicenseData instance. Like the other setters, it
    ''' throws InvalidCastException for any other object type.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetCustomEnabled(ByVal data As Object, ByVal enabled As Boolean)
        DirectCast(data, RuntimeLicenseContext.LicenseData).Custom_Enabled = enabled
    End Sub
End Class
End Namespace
