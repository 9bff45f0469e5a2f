Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Security.Cryptography

Namespace eW69ISp6NTL9La0bJt

    Partial Friend Class eiowYSLuNgTwMUVuTd
        Inherits LicenseProvider

        ''' <summary>
        ''' Every member in this class carries NoInlining, so each wrapper stays its own call frame
        ''' instead of being folded into its caller by the JIT.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetAllowDrop(ByVal e As Object, ByVal n As Boolean)
            eGOdPOF6dnUhBE6iQLD(e, n)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetHeight(ByVal e As Object, ByVal n As Integer)
            ePSLsGFNCpOU0cRFJVn(e, n)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetLeft(ByVal e As Object, ByVal n As Integer)
            ecM8FuFa0JGyMKSCAZ9(e, n)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetShowShadow(ByVal e As Object, ByVal n As Boolean)
            e9q42AFSVJXhrCSAxc5(e, n)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetTabIndex(ByVal e As Object, ByVal n As Integer)
            e4WJwCFYZiUF4sINwIB(e, n)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetTabStop(ByVal e As Object, ByVal n As Boolean)
            esmm5kFGCMlUqCoBMjH(e, n)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetTop(ByVal e As Object, ByVal n As Integer)
            evpUPYFUAUKuHyTXxFc(e, n)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ReadProperty(ByVal e As Object) As Object
            Return eJ6Gt2F7sLshNpaqyb4(e)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub InvokeAction(ByVal e As Object)
            e875HFFCRfiCyxJ0Kk9(e)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub InvokeWithTwoArguments(ByVal e As Object, ByVal n As Object, ByVal o As Object)
            eoxCTUFBn6w8Yvvg6Ou(e, n, o)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetIsBackground(ByVal e As Object, ByVal n As Boolean)
            egWFu4FEDUmqk7vTe7H(e, n)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetName(ByVal e As Object, ByVal n As Object)
            e20ie0F5QWnxqA6JFGE(e, n)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetPriority(ByVal e As Object, ByVal n As Object)
            ephXDcFmxiJs7jjWtrH(e, n)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetOption(ByVal e As Object, ByVal n As Boolean)
            eHKbrSF3RxvWfjMqgK7(e, n)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetShowInTaskbar(ByVal e As Object, ByVal n As Boolean)
            ehySQhFxrpYBHnrRDBS(e, n)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetTopMost(ByVal e As Object, ByVal n As Boolean)
            eltqPMFLWISSaPx4X44(e, n)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetVerticalScrollVisible(ByVal e As Object, ByVal n As Boolean)
            ex7DREFhV6noF3Waskh(e, n)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetAtLeastOnceBackwardMotion(ByVal e As Object, ByVal n As Boolean)
            e2sbliF4kxRhkkdASFG(e, n)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetForwardMotion(ByVal e As Object, ByVal n As Boolean)
            ekRIrWFIGoPgglCiWOT(e, n)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetStartedBackwardMotion(ByVal e As Object, ByVal n As Boolean)
            elYxX1FONWfZSOeqr9k(e, n)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetInitialValue(ByVal e As Object, ByVal n As Integer)
            eqWUBRF91VJeHmMWGx2(e, n)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetRunningAndNotStopped(ByVal e As Object, ByVal n As Boolean)
            edmFVRFzRiM17tPDGY2(e, n)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub ResetHeight(ByVal e As Object)
            eJoofFedMIJjWKg3BqR(e)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub ResetWidth(ByVal e As Object)
            eBoQoDeiM8d4QvNVQOI(e)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub ShowItem(ByVal e As Object)
            eZb4iqetkKhYDL0OMNG(e)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub CloseItem(ByVal e As Object)
            elDuBJeWoBTaeujoZRT(e)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetHandle(ByVal e As Object) As Object
            Return eNkpH4eH8CuNFTlIx8V(e)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CreateGraphicsFor(ByVal e As Object) As Object
            Return emgEeaeAowSTDfLtuW2(e)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function TransformInteger(ByVal e As Integer) As Integer
            Return e3l2INef6ArLaAFyyxZ(e)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CompareDates(ByVal e As DateTime, ByVal n As DateTime) As Integer
            Return ewnZtOebQBue5beRLAt(e, n)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function IsLaterDate(ByVal e As DateTime, ByVal n As DateTime) As Boolean
            Return epRsk1euDHKsEZG8n1U(e, n)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ReturnTrue() As Boolean
            Return True
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ReturnFalse() As Boolean
            Return False
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetCipherMode(ByVal e As Object, ByVal n As CipherMode)
            eMxEhQZc1ZXZifvfZ0d(e, n)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function AddEntry(ByVal e As Object, ByVal n As Object, ByVal o As Object) As Object
            Return eX0Rp8Z6IeXrUTexwqw(e, n, o)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetUnicodeEncoding() As Object
            Return LoadUnicodeEncoding()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetStringBytes(ByVal e As Object, ByVal n As Object) As Object
            Return EncodeString(e, n)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub WriteToStream(ByVal e As Object, ByVal n As Object, ByVal o As Integer, ByVal p As Integer)
            StreamWrite(e, n, o, p)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub CloseObject(ByVal e As Object)
            ePQXjiZaCSpejn5wQfQ(e)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ConvertObject(ByVal e As Object) As Object
            Return evT0RpZSfSqO8s5DoYN(e)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub DisposeObject(ByVal e As Object)
            eX7AkQZRqqQemAZacRL(e)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ToByteArray(ByVal e As Object) As Object
            Return eye6xBZYlAxgX5dXdN3(e)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function AlwaysTrue() As Boolean
            Return True
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function AlwaysFalse() As Boolean
            Return False
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub ExitMonitor(ByVal e As Object)
            ' Monitor.Exit throws SynchronizationLockException unless the calling thread currently
            ' holds the lock on this same object, so it must pair with an earlier Enter on that
            ' thread.
            System.Threading.Monitor.Exit(e)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ResolveTypeHandle(ByVal token As Integer) As RuntimeTypeHandle
            Return ed1TtHmelaA5AWxMQg.el7qlGwWmJDMoiF2Hg.e53w34m968awCm9P85taUZe(token)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function TypeFromHandle(ByVal e As RuntimeTypeHandle) As Type
            Return Type.GetTypeFromHandle(e)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetLicenseContext() As Object
            ' The context differs between design time and run time, so what it reports depends on
            ' where the component is hosted.
            Return LicenseManager.CurrentContext
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ResolveAssembly(ByVal e As Object) As Object
            Return e8iDZX8lr(e)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetAssemblyName(ByVal e As Object) As Object
            ' This and the other members taking Object call members by late binding; a missing
            ' member throws MissingMemberException at run time, not at compile time.
            Return e.GetName
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetNameOf(ByVal e As Object) As Object
            Return e.Name
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ConcatThree(ByVal e As Object, ByVal n As Object, ByVal o As Object) As Object
            ' String concatenation treats Nothing as an empty string, so a missing part never
            ' throws here.
            Return e & n & o
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function FormatTwo(ByVal e As Object, ByVal n As Object, ByVal o As Object) As Object
            ' The format may refer only to indexes 0 and 1; a higher index throws FormatException,
            ' and a Nothing format throws ArgumentNullException.
            Return String.Format(CStr(e), n, o)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetStringLength(ByVal e As Object) As Integer
            ' A Nothing argument throws NullReferenceException here.
            Return e.Length
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetDefaultEncoding() As Object
            ' The default encoding is the machine's ANSI code page, so bytes produced with it can
            ' differ between machines for non-ASCII text.
            Return System.Text.Encoding.Default
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function EncodeString(ByVal e As Object, ByVal n As Object) As Object
            ' GetBytes throws ArgumentNullException when the text is Nothing.
            Return DirectCast(e, System.Text.Encoding).GetBytes(CStr(n))
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ComputeHashOf(ByVal e As Object, ByVal n As Object) As Object
            Return e.ComputeHash(n)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function BytesToHex(ByVal e As Object) As Object
            ' BitConverter writes uppercase hex pairs joined by hyphens: bytes {&H0A, &HFF} become
            ' "0A-FF", so the text is 3n-1 characters long for n bytes.
            Return System.BitConverter.ToString(e)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ReplaceText(ByVal e As Object, ByVal n As Object, ByVal o As Object) As Object
            ' Replace returns a new string and leaves the original unchanged.
            Return e.Replace(n, o)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetContextService(ByVal e As Object, ByVal n As Type) As Object
            ' GetService returns Nothing when the context offers no such service.
            Return e.GetService(n)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetPathOfAssembly(ByVal e As Object, ByVal n As Object) As Object
            Return e.GetPathOfAssembly(n)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetDirectoryName(ByVal e As Object) As Object
            ' Returns Nothing for a root path such as "C:\" and for a Nothing input, so the result
            ' needs a check before use.
            Return System.IO.Path.GetDirectoryName(e)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetCodeBase(ByVal e As Object) As Object
            Return e.CodeBase
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function StartsWithText(ByVal e As Object, ByVal n As Object) As Boolean
            ' StartsWith with a single string argument uses the current culture, so results can
            ' vary with the machine's locale.
            Return e.StartsWith(n)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetModulePath(ByVal e As Object) As Object
            Return e.FullyQualifiedName
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function SameType(ByVal e As Type, ByVal n As Type) As Boolean
            ' Type objects are unique per type within the runtime, so reference identity is a
            ' correct type-equality test here.
            Return (e Is n)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetAssemblyAttributes(ByVal e As Object, ByVal n As Type, ByVal o As Boolean) As Object
            ' For an Assembly the inherit flag has no effect; the result is an array that is empty
            ' when the attribute is absent.
            Return e.GetCustomAttributes(n, o)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetCompany(ByVal e As Object) As Object
            Return e.Company()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetCopyright(ByVal e As Object) As Object
            Return e.Copyright()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetDescription(ByVal e As Object) As Object
            Return e.Description()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetProduct(ByVal e As Object) As Object
            Return e.Product()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetTitle(ByVal e As Object) As Object
            Return e.Title()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetTrademark(ByVal e As Object) As Object
            Return e.Trademark()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetAssemblyVersion(ByVal e As Object) As Object
            Return e.Version
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetCurrentDomain() As Object
            Return System.AppDomain.CurrentDomain
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetDomainAssemblies(ByVal e As Object) As Object
            ' Lists only the assemblies already loaded into this domain when called, not ones
            ' loaded later.
            Return e.GetAssemblies()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function StringsEqual(ByVal e As Object, ByVal n As Object) As Boolean
            ' The comparison is ordinal and case-sensitive; two Nothing values compare equal, and
            ' Nothing does not equal an empty string.
            Return String.Equals(CStr(e), CStr(n))
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetOSVersion() As Object
            Return System.Environment.OSVersion
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetPlatform(ByVal e As Object) As System.PlatformID
            ' Every NT-family Windows release reports Win32NT here, so it tells nothing about the
            ' specific release.
            Return e.Platform
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetOSVersionNumber(ByVal e As Object) As Object
            Return e.Version
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetMajor(ByVal e As Object) As Integer
            ' Without an application manifest declaring support, Windows 8.1 and later report 6.2
            ' here, so the major and minor numbers can understate the real release.
            Return e.Major
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetMinor(ByVal e As Object) As Integer
            Return e.Minor
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetAssemblyTypes(ByVal e As Object) As Object
            ' GetTypes throws ReflectionTypeLoadException if any type in the assembly cannot be
            ' loaded, even when the rest load fine.
            Return e.GetTypes
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetMemberAttributes(ByVal e As Object, ByVal n As Boolean) As Object
            Return e.GetCustomAttributes(n)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ShowMessage(ByVal e As Object) As System.Windows.Forms.DialogResult
            ' Blocks the calling thread until the user closes the box.
            Return System.Windows.Forms.MessageBox.Show(CStr(e))
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub ShowNotice(ByVal e As Object)
            eInLPilhN(e)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetEntryAssembly() As Object
            ' Returns Nothing when the process was started by unmanaged code, so callers must
            ' handle a missing entry assembly.
            Return System.Reflection.Assembly.GetEntryAssembly
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function SameAssembly(ByVal e As Object, ByVal n As Object) As Boolean
            ' Assembly overloads "=" in .NET 4.0; two Nothing values compare equal, and one
            ' Nothing against a real assembly gives False.
            Return DirectCast(e, System.Reflection.Assembly) = DirectCast(n, System.Reflection.Assembly)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetCapacity(ByVal e As Object) As Integer
            ' Capacity is at least Count and may be larger, so it does not give the number of
            ' items held.
            Return e.Capacity()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetFullPath(ByVal e As Object) As Object
            ' A relative path resolves against the current working directory, which can change at
            ' run time; an empty path throws ArgumentException.
            Return System.IO.Path.GetFullPath(e)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetEscapedCodeBase(ByVal e As Object) As Object
            Return e.EscapedCodeBase()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetScheme(ByVal e As Object) As Object
            Return e.Scheme()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetUriPath(ByVal e As Object) As Object
            Return eDqAkDvx5(e)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetLocalPath(ByVal e As Object) As Object
            ' LocalPath turns the escapes back into a plain path, "C:\My Dir\a.dll", but it stops
            ' before any '#', so a folder name containing '#' loses the rest to the fragment.
            Return e.LocalPath()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetFragment(ByVal e As Object) As Object
            ' Appending the fragment to the local path restores a path that was cut at a '#'.
            Return e.Fragment()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ConcatTwo(ByVal e As Object, ByVal n As Object) As Object
            Return e & n
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function LoadUnicodeEncoding() As Object
            ' UTF-16 little endian, two bytes per character for ordinary text: "ab" encodes to 4
            ' bytes.
            Return System.Text.Encoding.Unicode
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetStringSet1() As Object
            Return epJqhDZqd()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetStringSet2() As Object
            Return eg1TVew0j()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetStringSet3() As Object
            Return ee4RAEUtf()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetStringSet4() As Object
            Return ekBeL2YHK()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetStringSet5() As Object
            Return eN2uAdX1S()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetStringSet6() As Object
            Return eJZ0kc1XW()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetStringSet7() As Object
            Return eh1MMhojS()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetStringSet8() As Object
            Return eajGB7vMP()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CreateFromName(ByVal e As Object) As Object
            Return e7TXf39A2(e)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function InsertText(ByVal e As Object, ByVal n As Integer, ByVal o As Object) As Object
            ' The index must lie between 0 and the string length inclusive, otherwise
            ' ArgumentOutOfRangeException is thrown.
            Return e.Insert(n, o)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ReadUInt32Value(ByVal e As Object, ByVal n As Object, ByVal o As Object) As UInteger
            Return emy6eojqA(e, n, o)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ProcessPair(ByVal e As Object, ByVal n As Object) As Object
            Return eGMdvRdhD(e, n)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub LoadKeyXml(ByVal e As Object, ByVal n As Object)
            ' This replaces any key already held by the object; malformed XML raises
            ' CryptographicException.
            e.FromXmlString(n)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CreateHashAlgorithm(ByVal e As Object) As Object
            ' Returns Nothing for an algorithm name the framework does not recognise, rather than
            ' throwing.
            Return HashAlgorithm.Create(CStr(e))
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function VerifyHash(ByVal e As Object, ByVal n As Object, ByVal o As Object, ByVal p As Object) As Boolean
            Return DirectCast(e, eZ0JLKowTAbiWxTj6I).euRTg1UCE(DirectCast(n, Byte()), DirectCast(o, HashAlgorithm), DirectCast(p, Byte()))
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetStreamLength(ByVal e As Object) As Long
            ' Length throws NotSupportedException on a stream that cannot seek.
            Return e.Length
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function StreamRead(ByVal e As Object, ByVal n As Object, ByVal o As Integer, ByVal p As Integer) As Integer
            ' Read may return fewer bytes than requested and returns 0 only at the end of the
            ' stream, so one call is not guaranteed to fill the buffer.
            Return e.Read(n, o, p)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub ReleaseObject(ByVal e As Object)
            ' Throws InvalidCastException if the object does not implement IDisposable.
            DirectCast(e, IDisposable).Dispose()
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StreamWrite(ByVal e As Object, ByVal n As Object, ByVal o As Integer, ByVal p As Integer)
            e.Write(n, o, p)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetAsciiEncoding() As Object
            ' Characters outside 0-127 encode as "?", so distinct non-ASCII strings can produce
            ' the same bytes.
            Return System.Text.Encoding.ASCII
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function DecodeBytes(ByVal e As Object, ByVal n As Object, ByVal o As Integer, ByVal p As Integer) As Object
            ' Decodes only count bytes starting at index, not the whole array.
            Return e.GetString(n, o, p)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetLastError() As Integer
            ' This value is only meaningful straight after a platform call declared with
            ' SetLastError; any other platform call in between overwrites it.
            Return System.Runtime.InteropServices.Marshal.GetLastWin32Error()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetManagementInstances(ByVal e As Object) As Object
            Return e.GetInstances()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetInstanceEnumerator(ByVal e As Object) As Object
            Return e.GetEnumerator()
        End Function

    End Class

End Namespace
