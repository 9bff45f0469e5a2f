Imports System.ComponentModel

Namespace eW69ISp6NTL9La0bJt
    Partial Friend Class FrameworkLicenseProvider
        Inherits LicenseProvider

        ''' <summary>The result of an asynchronous web-service call: Result is its first value.</summary>
        Friend Class ServiceCompletedEventArgs
            Inherits AsyncCompletedEventArgs

            Private results() As Object

            Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
                MyBase.New(exception, cancelled, userState)
                Me.results = results
            End Sub

            Public ReadOnly Property Result() As Byte()
                Get
                    Me.RaiseExceptionIfNecessary()
                    Return CType(Me.results(0), Byte())
                End Get
            End Property
        End Class

        ''' <summary>
        ''' A non-negative big integer held as 32-bit words, least significant first: Data holds
        ''' the words and DataLength how many of them are in use. Kernel works on the words; the
        ''' other arithmetic goes through System.Numerics.BigInteger.
        ''' </summary>
        Partial Private Class BigInteger

            Friend Enum Sign
                Negative = -1
                Zero = 0
                Positive = 1
            End Enum

            Friend Data As UInteger()
            Friend DataLength As UInteger

            Friend Sub New(ByVal sign As Sign, ByVal length As UInteger)
                Data = New UInteger(CInt(Math.Max(length, 1UI)) - 1) {}
                DataLength = length
            End Sub

            Friend Sub New(ByVal source As BigInteger)
                Data = DirectCast(source.Data.Clone(), UInteger())
                DataLength = source.DataLength
            End Sub

            ''' <summary>Drops leading zero words (DataLength stays at least 1).</summary>
            Friend Sub Normalize()
                Do While DataLength > 0UI AndAlso Data(CInt(DataLength) - 1) = 0UI
                    DataLength -= 1UI
                Loop
                If DataLength = 0UI Then
                    DataLength = 1UI
                End If
            End Sub

            Private Function ToNumber() As System.Numerics.BigInteger
                Dim bytes As Byte() = New Byte(CInt(DataLength) * 4) {}
                For index As Integer = 0 To CInt(DataLength) - 1
                    Array.Copy(BitConverter.GetBytes(Data(index)), 0, bytes, index * 4, 4)
                Next
                Return New System.Numerics.BigInteger(bytes)
            End Function

            Private Shared Function FromNumber(ByVal value As System.Numerics.BigInteger) As BigInteger
                Dim bytes As Byte() = value.ToByteArray()
                Dim words As Integer = (bytes.Length + 3) \ 4
                Dim result As New BigInteger(Sign.Positive, CUInt(words))
                For index As Integer = 0 To bytes.Length - 1
                    result.Data(index \ 4) = result.Data(index \ 4) Or (CUInt(bytes(index)) << (8 * (index Mod 4)))
                Next
                result.Normalize()
                Return result
            End Function

            Public Shared Widening Operator CType(ByVal value As UInteger) As BigInteger
                Dim result As New BigInteger(Sign.Positive, 1UI)
                result.Data(0) = value
                Return result
            End Operator

            Public Shared Widening Operator CType(ByVal value As Integer) As BigInteger
                If value < 0 Then
                    Throw New ArgumentOutOfRangeException("value")
                End If
                Return CType(CUInt(value), BigInteger)
            End Operator

            Public Shared Operator Mod(ByVal value As BigInteger, ByVal divisor As BigInteger) As BigInteger
                Return FromNumber(System.Numerics.BigInteger.Remainder(value.ToNumber(), divisor.ToNumber()))
            End Operator

            Public Shared Operator Mod(ByVal value As BigInteger, ByVal divisor As UInteger) As UInteger
                Return CUInt(System.Numerics.BigInteger.Remainder(value.ToNumber(), divisor))
            End Operator

            Public Shared Operator *(ByVal first As BigInteger, ByVal second As BigInteger) As BigInteger
                Return FromNumber(first.ToNumber() * second.ToNumber())
            End Operator

            Public Shared Operator <<(ByVal value As BigInteger, ByVal count As Integer) As BigInteger
                Return FromNumber(value.ToNumber() << count)
            End Operator

            Public Shared Operator >>(ByVal value As BigInteger, ByVal count As Integer) As BigInteger
                Return Kernel.RightShift(value, count)
            End Operator

            Public Shared Operator =(ByVal value As BigInteger, ByVal word As UInteger) As Boolean
                Return value.DataLength = 1UI AndAlso value.Data(0) = word
            End Operator

            Public Shared Operator <>(ByVal value As BigInteger, ByVal word As UInteger) As Boolean
                Return Not value = word
            End Operator

            ''' <summary>Arithmetic modulo a fixed modulus.</summary>
            Friend Class ModulusRing
                Private ReadOnly _modulus As BigInteger

                Friend Sub New(ByVal modulus As BigInteger)
                    _modulus = modulus
                End Sub

                ''' <summary>(first - second) mod the modulus, as a non-negative value.</summary>
                Friend Function Difference(ByVal first As BigInteger, ByVal second As BigInteger) As BigInteger
                    Dim modulus As System.Numerics.BigInteger = _modulus.ToNumber()
                    Dim value As System.Numerics.BigInteger = System.Numerics.BigInteger.Remainder(first.ToNumber() - second.ToNumber(), modulus)
                    If value.Sign < 0 Then
                        value += modulus
                    End If
                    Return FromNumber(value)
                End Function
            End Class

            Partial Private NotInheritable Class Kernel
                ''' <summary>Compares two values: Negative, Zero or Positive as first is below, equal to or above second.</summary>
                Friend Shared Function Compare(ByVal first As Object, ByVal second As Object) As Sign
                    Return CType(DirectCast(first, BigInteger).ToNumber().CompareTo(DirectCast(second, BigInteger).ToNumber()), Sign)
                End Function

                ''' <summary>The value times a word.</summary>
                Friend Shared Function WordOperation(ByVal value As Object, ByVal word As UInteger) As Object
                    Return MultiplyByWord(value, word)
                End Function

                ''' <summary>{quotient, remainder} of first divided by second.</summary>
                Friend Shared Function DivideWithRemainder(ByVal first As Object, ByVal second As Object) As Object
                    Dim remainder As System.Numerics.BigInteger
                    Dim quotient As System.Numerics.BigInteger = System.Numerics.BigInteger.DivRem(DirectCast(first, BigInteger).ToNumber(), DirectCast(second, BigInteger).ToNumber(), remainder)
                    Return New BigInteger() {FromNumber(quotient), FromNumber(remainder)}
                End Function

                Friend Shared Sub InitializeInstance(ByVal instance As Object)
                End Sub
            End Class
        End Class
    End Class
End Namespace
