' Stand-in for RemObjects SDK (a commercial remoting library): the serializer of this stand-in's own
' wire format. Every value is written as a type tag, its name and its data; readers go by position
' and check the tag, so a reader needs no names and the server needs no P2P types. Complex types are
' written field by field through their WriteComplex between a start tag (with the type's name) and
' an end tag; arrays as a count and their elements; enums as Int32; AnsiString in ISO-8859-1.
Imports RemObjects.SDK.Types

Namespace RemObjects.SDK

  Public Class Serializer

    Private Enum Tag As Byte
      Null = 0
      [Boolean] = 1
      Int32 = 2
      Int64 = 3
      [Double] = 4
      [Decimal] = 5
      DateTime = 6
      AnsiString = 7
      Complex = 8
      ComplexEnd = 9
      Array = 10
    End Enum

    Friend Shared ReadOnly Ansi As Text.Encoding = Text.Encoding.GetEncoding(28591)

    Private mStream As MemoryStream
    Private mWriter As BinaryWriter
    Private mReader As BinaryReader

    Friend Sub New()
      Load(New Byte() {})
    End Sub

    ''' <summary>True: complex types write their fields in declaration order (both sides use the same setting).</summary>
    Public Property RecordStrictOrder As Boolean = True

    Friend Sub Load(aData As Byte())
      mStream = New MemoryStream()
      mStream.Write(aData, 0, aData.Length)
      mStream.Position = 0
      mWriter = New BinaryWriter(mStream)
      mReader = New BinaryReader(mStream)
    End Sub

    Friend Function ToArray() As Byte()
      Return mStream.ToArray()
    End Function

    Friend Sub Rewind()
      mStream.Position = 0
    End Sub

    Friend Shared Sub WriteRaw(aWriter As BinaryWriter, aText As String)
      If aText Is Nothing Then
        aWriter.Write(-1)
      Else
        Dim bytes = Ansi.GetBytes(aText)
        aWriter.Write(bytes.Length)
        aWriter.Write(bytes)
      End If
    End Sub

    Friend Shared Function ReadRaw(aReader As BinaryReader) As String
      Dim length = aReader.ReadInt32()
      If length < 0 Then Return Nothing
      Return Ansi.GetString(aReader.ReadBytes(length))
    End Function

#Region "Tags"
    Private Sub Put(aTag As Tag, aName As String)
      mStream.Seek(0, SeekOrigin.End)
      mWriter.Write(CByte(aTag))
      WriteRaw(mWriter, aName)
    End Sub

    Private Function NextTag(ByRef aName As String) As Tag
      If mStream.Position >= mStream.Length Then Throw New InvalidDataException("The message holds no more values.")
      Dim t = CType(mReader.ReadByte(), Tag)
      aName = ReadRaw(mReader)
      Return t
    End Function

    ''' <summary>Reads the next tag; False for a null value where aNullable allows one.</summary>
    Private Function Expect(aTag As Tag, aName As String, aNullable As Boolean) As Boolean
      Dim found = NextTag(Nothing)
      If found = Tag.Null AndAlso aNullable Then Return False
      If found <> aTag Then Throw New InvalidDataException(String.Format("Value '{0}': expected {1}, found {2}.", aName, aTag, found))
      Return True
    End Function
#End Region

#Region "Write"
    Public Sub WriteBoolean(aName As String, aValue As Boolean)
      Put(Tag.Boolean, aName) : mWriter.Write(aValue)
    End Sub

    Public Sub WriteInt32(aName As String, aValue As Integer)
      Put(Tag.Int32, aName) : mWriter.Write(aValue)
    End Sub

    Public Sub WriteInt64(aName As String, aValue As Long)
      Put(Tag.Int64, aName) : mWriter.Write(aValue)
    End Sub

    Public Sub WriteDouble(aName As String, aValue As Double)
      Put(Tag.Double, aName) : mWriter.Write(aValue)
    End Sub

    Public Sub WriteDecimal(aName As String, aValue As Decimal)
      Put(Tag.Decimal, aName)
      For Each part In Decimal.GetBits(aValue)
        mWriter.Write(part)
      Next
    End Sub

    Public Sub WriteDateTime(aName As String, aValue As Date)
      Put(Tag.DateTime, aName) : mWriter.Write(aValue.ToBinary())
    End Sub

    Public Sub WriteAnsiString(aName As String, aValue As String)
      If aValue Is Nothing Then
        Put(Tag.Null, aName)
      Else
        Put(Tag.AnsiString, aName) : WriteRaw(mWriter, aValue)
      End If
    End Sub

    ''' <summary>Writes a complex type, an array, an enum or a plain value; aType Object takes the value's own type.</summary>
    Public Sub Write(aName As String, aValue As Object, aType As Type, aFormat As StreamingFormat)
      If aValue Is Nothing Then
        Put(Tag.Null, aName)
        Return
      End If
      If aType Is Nothing OrElse aType Is GetType(Object) Then aType = aValue.GetType()
      If TypeOf aValue Is ComplexType Then
        Put(Tag.Complex, aName)
        WriteRaw(mWriter, DirectCast(aValue, ComplexType).WireName)
        DirectCast(aValue, ComplexType).WriteComplex(Me)
        Put(Tag.ComplexEnd, Nothing)
      ElseIf aType.IsArray Then
        Dim items = DirectCast(aValue, Array)
        Put(Tag.Array, aName)
        mWriter.Write(items.Length)
        For Each item In items
          Write(aName, item, aType.GetElementType(), aFormat)
        Next
      ElseIf aType.IsEnum Then
        WriteInt32(aName, Convert.ToInt32(aValue))
      Else
        Select Case Type.GetTypeCode(aType)
          Case TypeCode.Boolean : WriteBoolean(aName, CBool(aValue))
          Case TypeCode.Int32 : WriteInt32(aName, CInt(aValue))
          Case TypeCode.Int64 : WriteInt64(aName, CLng(aValue))
          Case TypeCode.Double : WriteDouble(aName, CDbl(aValue))
          Case TypeCode.Decimal : WriteDecimal(aName, CDec(aValue))
          Case TypeCode.DateTime : WriteDateTime(aName, CDate(aValue))
          Case TypeCode.String : WriteAnsiString(aName, CStr(aValue))
          Case Else : Throw New NotSupportedException("Cannot stream a value of type " & aType.FullName & ".")
        End Select
      End If
    End Sub
#End Region

#Region "Read"
    Public Function ReadBoolean(aName As String) As Boolean
      Expect(Tag.Boolean, aName, False)
      Return mReader.ReadBoolean()
    End Function

    Public Function ReadInt32(aName As String) As Integer
      Expect(Tag.Int32, aName, False)
      Return mReader.ReadInt32()
    End Function

    Public Function ReadInt64(aName As String) As Long
      Expect(Tag.Int64, aName, False)
      Return mReader.ReadInt64()
    End Function

    Public Function ReadDouble(aName As String) As Double
      Expect(Tag.Double, aName, False)
      Return mReader.ReadDouble()
    End Function

    Public Function ReadDecimal(aName As String) As Decimal
      Expect(Tag.Decimal, aName, False)
      Return ReadDecimalData()
    End Function

    Public Function ReadDateTime(aName As String) As Date
      Expect(Tag.DateTime, aName, False)
      Return Date.FromBinary(mReader.ReadInt64())
    End Function

    Public Function ReadAnsiString(aName As String) As String
      If Not Expect(Tag.AnsiString, aName, True) Then Return Nothing
      Return ReadRaw(mReader)
    End Function

    Private Function ReadDecimalData() As Decimal
      Return New Decimal(New Integer() {mReader.ReadInt32(), mReader.ReadInt32(), mReader.ReadInt32(), mReader.ReadInt32()})
    End Function

    ''' <summary>
    ''' Reads the next value as aType: a complex type through its ReadComplex, an array of aType's
    ''' element type, an enum from Int32. With aType Object a complex value comes back as a
    ''' ComplexRecord and an array as Object().
    ''' </summary>
    Public Function Read(aName As String, aType As Type, aFormat As StreamingFormat) As Object
      Dim fieldName As String = Nothing
      Dim t = NextTag(fieldName)
      Return ReadValue(t, If(aType, GetType(Object)), aName)
    End Function

    Private Function ReadValue(aTag As Tag, aType As Type, aName As String) As Object
      Select Case aTag
        Case Tag.Null : Return Nothing
        Case Tag.Boolean : Return mReader.ReadBoolean()
        Case Tag.Int32
          Dim value = mReader.ReadInt32()
          If aType.IsEnum Then Return [Enum].ToObject(aType, value)
          Return value
        Case Tag.Int64 : Return mReader.ReadInt64()
        Case Tag.Double : Return mReader.ReadDouble()
        Case Tag.Decimal : Return ReadDecimalData()
        Case Tag.DateTime : Return Date.FromBinary(mReader.ReadInt64())
        Case Tag.AnsiString : Return ReadRaw(mReader)
        Case Tag.Array
          Dim count = mReader.ReadInt32()
          Dim elementType = If(aType.IsArray, aType.GetElementType(), GetType(Object))
          Dim items = Array.CreateInstance(elementType, count)
          For i = 0 To count - 1
            items.SetValue(Read(aName, elementType, StreamingFormat.Default), i)
          Next
          Return items
        Case Tag.Complex
          Dim wireName = ReadRaw(mReader)
          If GetType(ComplexType).IsAssignableFrom(aType) AndAlso Not aType.IsAbstract Then
            Dim value = DirectCast(Activator.CreateInstance(aType), ComplexType)
            value.ReadComplex(Me)
            Expect(Tag.ComplexEnd, aName, False)
            Return value
          End If
          Dim record As New ComplexRecord(wireName)
          Do
            Dim fieldName As String = Nothing
            Dim t = NextTag(fieldName)
            If t = Tag.ComplexEnd Then Exit Do
            record.Add(fieldName, ReadValue(t, GetType(Object), fieldName))
          Loop
          Return record
        Case Else
          Throw New InvalidDataException(String.Format("Value '{0}': unknown tag {1}.", aName, CInt(aTag)))
      End Select
    End Function
#End Region

  End Class

End Namespace
