' Provides multi-precision arithmetic on a nested BigInteger type, whose values are arrays of
' 32-bit words with the least significant word at index 0. It covers word-level right shift,
' multiplication by one word, greatest common divisor and modular inverses, plus Object-typed
' wrappers that forward to BigInteger operators, ModulusRing.Difference and DivideWithRemainder.
' Each helper that fills a new result calls NormalizeValue before returning it. ModInverse uses
' ModInverseWord when the modulus fits in one word and otherwise runs the extended Euclidean
' algorithm with ModulusRing subtraction. The file also declares structures laid out to match
' native IP adapter records, which are chained through Next pointers.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

Namespace eW69ISp6NTL9La0bJt
    Partial Friend Class FrameworkLicenseProvider
        Inherits LicenseProvider

        Partial Private Class BigInteger

            Partial Private NotInheritable Class Kernel

                ''' <summary>
                ''' Drops n &gt;&gt; 5 whole words from the low end and shifts the remaining words
                ''' right by n And 31 bits. For n = 40, wordCount is 1 and bitCount is 8, so each
                ''' result word i takes source word i+1 shifted right 8 bits, with the low 8 bits of
                ''' source word i+2 placed in its top byte. The loop runs from the top word down so
                ''' that carry always holds bits from the next higher source word.
                ''' </summary>
                <MethodImpl(MethodImplOptions.NoInlining)>
                Public Shared Function RightShift(e As Object, n As Integer) As BigInteger
                    Dim source As BigInteger = DirectCast(e, BigInteger)
                    ' A zero shift returns a new instance built from source rather than source
                    ' itself.
                    If n = 0 Then
                        Return New BigInteger(source)
                    End If
                    Dim wordCount As Integer = n >> 5
                    Dim bitCount As Integer = n And 31
                    Dim result As BigInteger = New BigInteger(Sign.Positive, source.DataLength - CUInt(wordCount) + 1UI)
                    Dim index As UInteger = CUInt(result.Data.Length - 1)
                    ' The whole-word branch exists because VB masks UInteger shift counts to five
                    ' bits, so value << (32 - 0) would act as << 0 and corrupt the result.
                    If bitCount <> 0 Then
                        Dim carry As UInteger = 0UI
                        Do While index > 0UI
                            index -= 1UI
                            Dim value As UInteger = source.Data(CInt(index) + wordCount)
                            result.Data(CInt(index)) = (value >> bitCount) Or carry
                            ' Keeps the low bitCount bits of this word, moved to the top, to be
                            ' ORed into the next lower result word.
                            carry = value << (32 - bitCount)
                        Loop
                    Else
                        Do While index > 0UI
                            index -= 1UI
                            result.Data(CInt(index)) = source.Data(CInt(index) + wordCount)
                        Loop
                    End If
                    NormalizeValue(result)
                    Return result
                End Function

                ''' <summary>
                ''' Schoolbook multiplication by one word using a 64-bit accumulator: each step adds
                ''' word*n, stores the low 32 bits and keeps the high 32 bits as carry. (2^32-1)^2 +
                ''' (2^32-1) is below 2^64, so the accumulator cannot overflow. For example, a word
                ''' of &amp;HFFFFFFFF times 2 stores &amp;HFFFFFFFE and carries 1 into the next
                ''' word.
                ''' </summary>
                <MethodImpl(MethodImplOptions.NoInlining)>
                Public Shared Function MultiplyByWord(e As Object, n As UInteger) As BigInteger
                    Dim source As BigInteger = DirectCast(e, BigInteger)
                    Dim result As BigInteger = New BigInteger(Sign.Positive, source.DataLength + 1UI)
                    Dim index As UInteger = 0UI
                    Dim carry As ULong = 0UL
                    Do
                        carry += CULng(source.Data(CInt(index))) * n
                        result.Data(CInt(index)) = CUInt(carry And &HFFFFFFFFUL)
                        carry >>= 32
                        index += 1UI
                    Loop While index < source.DataLength
                    ' The extra word allocated above receives the final carry; normalization trims
                    ' it when it is zero.
                    result.Data(CInt(index)) = CUInt(carry)
                    NormalizeValue(result)
                    Return result
                End Function

                ''' <summary>
                ''' Runs Euclid's algorithm on full values while x has more than one word, then
                ''' finishes with binary GCD on single words. Example: words 12 and 18 halve
                ''' together once to 6 and 9 (shift 1); 6 reduces to 3, then (9-3)&gt;&gt;1 gives 3,
                ''' then 3-3 gives 0, and 3 &lt;&lt; 1 returns 6.
                ''' </summary>
                <MethodImpl(MethodImplOptions.NoInlining)>
                Public Shared Function Gcd(e As Object, n As Object) As BigInteger
                    Dim x As BigInteger = DirectCast(e, BigInteger)
                    Dim y As BigInteger = DirectCast(n, BigInteger)
                    Dim g As BigInteger = y
                    While x.DataLength > 1UI
                        g = x
                        x = y Mod x
                        y = g
                    End While
                    ' A zero remainder means g, the last divisor, is the GCD; when x starts at
                    ' zero with one word, g is still y, which is gcd(0, y).
                    If x = 0UI Then
                        Return g
                    End If
                    Dim yWord As UInteger = x.Data(0)
                    ' Reduces the multi-word y to a single word so that the rest of the method
                    ' works on UInteger values only.
                    Dim xWord As UInteger = y Mod yWord
                    Dim shift As Integer = 0
                    ' Strips the common factors of two and counts them in shift, so they can be
                    ' restored on return.
                    While ((xWord Or yWord) And 1UI) = 0UI
                        xWord >>= 1
                        yWord >>= 1
                        shift += 1
                    End While
                    While xWord <> 0UI
                        While (xWord And 1UI) = 0UI
                            xWord >>= 1
                        End While
                        While (yWord And 1UI) = 0UI
                            yWord >>= 1
                        End While
                        ' Both words are odd here, so their difference is even and can be halved
                        ' at once, which keeps the loop shrinking.
                        If xWord >= yWord Then
                            xWord = (xWord - yWord) >> 1
                        Else
                            yWord = (yWord - xWord) >> 1
                        End If
                    End While
                    Return CType(yWord << shift, BigInteger)
                End Function

                ''' <summary>
                ''' Extended Euclid specialised to a one-word modulus. It alternately reduces a by b
                ''' and b by a, tracking unsigned coefficient magnitudes p0 and p1. Reaching 1 in b
                ''' returns p1; reaching 1 in a returns n - p0, the negative coefficient taken
                ''' modulo n. A remainder of zero, including b starting at zero, means there is no
                ''' inverse, and the method returns 0. Example: e = 3, n = 7 gives p0 = 2 and a = 1,
                ''' so it returns 5, and 3*5 = 15 ≡ 1.
                ''' </summary>
                <MethodImpl(MethodImplOptions.NoInlining)>
                Public Shared Function ModInverseWord(e As Object, n As UInteger) As UInteger
                    Dim a As UInteger = n
                    Dim b As UInteger = DirectCast(e, BigInteger) Mod n
                    Dim p0 As UInteger = 0UI
                    Dim p1 As UInteger = 1UI
                    While b <> 0UI
                        If b = 1UI Then
                            Return p1
                        End If
                        p0 += (a \ b) * p1
                        a = a Mod b
                        If a = 0UI Then
                            Exit While
                        End If
                        If a = 1UI Then
                            Return n - p0
                        End If
                        p1 += (b \ a) * p0
                        b = b Mod a
                    End While
                    Return 0UI
                End Function

                ''' <summary>
                ''' Multi-word extended Euclid that keeps two-slot windows of coefficients,
                ''' quotients and remainders, with slot 0 the older entry. Each coefficient update
                ''' uses the quotient from two steps back, and ring.Difference keeps coefficients in
                ''' the range 0 to modulus-1. Example with e = 3, modulus = 7: 7/3 gives q=2 r=1,
                ''' then 3/1 gives q=3 r=0; remainders(0) is 1, so the method returns Difference(0,
                ''' 1*2) = 5.
                ''' </summary>
                <MethodImpl(MethodImplOptions.NoInlining)>
                Public Shared Function ModInverse(e As Object, n As Object) As BigInteger
                    Dim modulus As BigInteger = DirectCast(n, BigInteger)
                    If modulus.DataLength = 1UI Then
                        Return CType(ModInverseWord(e, modulus.Data(0)), BigInteger)
                    End If
                    Dim coefficients As BigInteger() = New BigInteger(1) {}
                    coefficients(0) = CType(0, BigInteger)
                    coefficients(1) = CType(1, BigInteger)
                    Dim quotients As BigInteger() = New BigInteger(1) {}
                    Dim remainders As BigInteger() = New BigInteger(1) {}
                    remainders(0) = CType(0, BigInteger)
                    remainders(1) = CType(0, BigInteger)
                    Dim stepCount As Integer = 0
                    Dim a As BigInteger = modulus
                    Dim b As BigInteger = DirectCast(e, BigInteger)
                    Dim ring As ModulusRing = New ModulusRing(modulus)
                    While b <> 0UI
                        ' In the first two steps quotients(0) has not yet received a real
                        ' quotient, so coefficient updates wait until stepCount reaches 2.
                        If stepCount > 1 Then
                            Dim value As BigInteger = ring.Difference(coefficients(0), coefficients(1) * quotients(0))
                            coefficients(0) = coefficients(1)
                            coefficients(1) = value
                        End If
                        Dim division As BigInteger() = DirectCast(DivideWithRemainder(a, b), BigInteger())
                        quotients(0) = quotients(1)
                        quotients(1) = division(0)
                        remainders(0) = remainders(1)
                        remainders(1) = division(1)
                        a = b
                        b = division(1)
                        stepCount += 1
                    End While
                    ' After the loop, remainders(0) holds the last nonzero remainder, which is the
                    ' GCD; anything other than 1 means e has no inverse.
                    If remainders(0) <> 1UI Then
                        Throw New ArithmeticException(e9Fw2jHq0F0Gxw4HJt.StringTable.GetString(29924))
                    End If
                    ' Applies the one coefficient update still pending after the loop ends.
                    Return ring.Difference(coefficients(0), coefficients(1) * quotients(0))
                End Function

                ''' <summary>
                ''' Runs module initialization before the per-instance setup.
                ''' </summary>
                <MethodImpl(MethodImplOptions.NoInlining)>
                Public Sub New()
                    InitializeRuntime()
                    InitializeInstance(Me)
                End Sub

                <MethodImpl(MethodImplOptions.NoInlining)>
                Friend Shared Sub NormalizeValue(e As Object)
                    DirectCast(e, BigInteger).Normalize()
                End Sub

                Friend Shared Function AlwaysTrue() As Boolean
                    Return True
                End Function

                Friend Shared Function AlwaysFalse() As Boolean
                    Return False
                End Function

                ''' <summary>
                ''' These wrappers take and return Object, cast with DirectCast and forward to
                ''' BigInteger conversions, operators or the helpers above; passing an argument of
                ''' the wrong type raises InvalidCastException.
                ''' </summary>
                <MethodImpl(MethodImplOptions.NoInlining)>
                Friend Shared Function FromUInt32(e As UInteger) As Object
                    Return CType(e, BigInteger)
                End Function

                <MethodImpl(MethodImplOptions.NoInlining)>
                Friend Shared Function CompareValues(e As Object, n As Object) As Sign
                    Return Compare(e, n)
                End Function

                <MethodImpl(MethodImplOptions.NoInlining)>
                Friend Shared Function FromInt32(e As Integer) As Object
                    Return CType(e, BigInteger)
                End Function

                <MethodImpl(MethodImplOptions.NoInlining)>
                Friend Shared Function InvokeWordOperation(e As Object, n As UInteger) As Object
                    Return WordOperation(e, n)
                End Function

                <MethodImpl(MethodImplOptions.NoInlining)>
                Friend Shared Function ShiftLeft(e As Object, n As Integer) As Object
                    Return DirectCast(e, BigInteger) << n
                End Function

                <MethodImpl(MethodImplOptions.NoInlining)>
                Friend Shared Function ShiftRight(e As Object, n As Integer) As Object
                    Return DirectCast(e, BigInteger) >> n
                End Function

                <MethodImpl(MethodImplOptions.NoInlining)>
                Friend Shared Function ModValues(e As Object, n As Object) As Object
                    Return DirectCast(e, BigInteger) Mod DirectCast(n, BigInteger)
                End Function

                ''' <summary>
                ''' Compares the whole value with a single word, through the BigInteger = operator.
                ''' </summary>
                <MethodImpl(MethodImplOptions.NoInlining)>
                Friend Shared Function EqualsWord(e As Object, n As UInteger) As Boolean
                    Return DirectCast(e, BigInteger) = n
                End Function

                <MethodImpl(MethodImplOptions.NoInlining)>
                Friend Shared Function ModWord(e As Object, n As UInteger) As UInteger
                    Return DirectCast(e, BigInteger) Mod n
                End Function

                <MethodImpl(MethodImplOptions.NoInlining)>
                Friend Shared Function InvokeModInverseWord(e As Object, n As UInteger) As UInteger
                    Return ModInverseWord(e, n)
                End Function

                <MethodImpl(MethodImplOptions.NoInlining)>
                Friend Shared Function MultiplyValues(e As Object, n As Object) As Object
                    Return DirectCast(e, BigInteger) * DirectCast(n, BigInteger)
                End Function

                ''' <summary>
                ''' The first argument must be a ModulusRing; the result is the difference of the
                ''' other two taken modulo that ring.
                ''' </summary>
                <MethodImpl(MethodImplOptions.NoInlining)>
                Friend Shared Function RingDifference(e As Object, n As Object, o As Object) As Object
                    Return DirectCast(e, ModulusRing).Difference(DirectCast(n, BigInteger), DirectCast(o, BigInteger))
                End Function

                <MethodImpl(MethodImplOptions.NoInlining)>
                Friend Shared Function InvokeDivideWithRemainder(e As Object, n As Object) As Object
                    Return DivideWithRemainder(e, n)
                End Function

                <MethodImpl(MethodImplOptions.NoInlining)>
                Friend Shared Function NotEqualsWord(e As Object, n As UInteger) As Boolean
                    Return DirectCast(e, BigInteger) <> n
                End Function

                ''' <summary>
                ''' The constructor calls this first, so module initialization happens before
                ''' InitializeInstance.
                ''' </summary>
                <MethodImpl(MethodImplOptions.NoInlining)>
                Friend Shared Sub InitializeRuntime()
                    eqLwDPNQ3qImNnO8ic.ModuleInitializer.Initialize()
                End Sub
            End Class
        End Class

        ''' <summary>
        ''' Handler signature for a completion event that carries ServiceCompletedEventArgs.
        ''' </summary>
        <System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.42")>
        Friend Delegate Sub ServiceCompletedEventHandler(sender As Object, e As ServiceCompletedEventArgs)

        ''' <summary>
        ''' Matches the native IP_ADDR_STRING node; Next points to the following node and is zero at
        ''' the end of the chain.
        ''' </summary>
        Friend Structure IpAddrString
            Public [Next] As IntPtr
            Public IpAddress As IpAddressString
            Public IpMask As IpAddressString
            Public Context As Integer
        End Structure

        Friend Structure IpAddressString
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=16)>
            Public Address As String
        End Structure

        ''' <summary>
        ''' Mirrors the native IP_ADAPTER_INFO record returned by GetAdaptersInfo, with fields in
        ''' declaration order; Next links adapters into a list.
        ''' </summary>
        Friend Structure IpAdapterInfo
            Public [Next] As IntPtr
            Public ComboIndex As Integer
            ''' <summary>
            ''' The inline sizes 260 and 132 match the fixed name and description buffers of the
            ''' native record.
            ''' </summary>
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)>
            Public AdapterName As String
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=132)>
            Public Description As String
            Public AddressLength As UInteger
            ''' <summary>
            ''' The hardware address buffer is always 8 bytes; AddressLength says how many of them
            ''' are in use.
            ''' </summary>
            <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)>
            Public Address As Byte()
            Public Index As Integer
            Public [Type] As UInteger
            Public DhcpEnabled As UInteger
            Public CurrentIpAddress As IntPtr
            Public IpAddressList As IpAddrString
            Public GatewayList As IpAddrString
            Public DhcpServer As IpAddrString
            ''' <summary>
            ''' With default marshaling this Boolean is a 4-byte Win32 BOOL, which keeps the field
            ''' offsets that follow it aligned with the native record.
            ''' </summary>
            Public HaveWins As Boolean
            Public PrimaryWinsServer As IpAddrString
            Public SecondaryWinsServer As IpAddrString
            Public LeaseObtained As Integer
            Public LeaseExpires As Integer
        End Structure
    End Class
End Namespace
