' Stand-in for RemObjects SDK (a commercial remoting library): the messages. On the wire each one is
' a frame: Int32 length, then kind (1 request, 2 reply, 3 event, 4 fault), Int32 call id, interface
' (or event sink) name, method (or event, or fault type) name, fault text, then the values as the
' Serializer writes them. The library name is not sent: the server routes on interface and method.
Namespace RemObjects.SDK

  Friend Enum MessageKind As Byte
    Request = 1
    Response = 2
    [Event] = 3
    Fault = 4
  End Enum

  Public MustInherit Class Message
    Implements IMessage

    Private ReadOnly mSerializer As New Serializer()
    Private mInterfaceName As String
    Private mMessageName As String
    Private mErrorText As String
    Friend Kind As MessageKind
    Friend CallId As Integer

    ''' <summary>A new, empty message with this one's settings (one per asynchronous call).</summary>
    Friend MustOverride Function CreateSibling() As Message

    ''' <summary>Largest frame this message may be sent as; 0 for no limit.</summary>
    Friend Overridable ReadOnly Property SendLimit As Integer
      Get
        Return 0
      End Get
    End Property

    ''' <summary>Interface of a request, or event sink of an event.</summary>
    Public ReadOnly Property InterfaceName As String
      Get
        Return mInterfaceName
      End Get
    End Property

    ''' <summary>Method of a request, event of an event, or exception type of a fault.</summary>
    Public ReadOnly Property MessageName As String
      Get
        Return mMessageName
      End Get
    End Property

    Friend ReadOnly Property ErrorText As String
      Get
        Return mErrorText
      End Get
    End Property

    Private Sub Initialize(aKind As MessageKind, aCallId As Integer, aInterfaceName As String, aMessageName As String, aErrorText As String)
      Kind = aKind
      CallId = aCallId
      mInterfaceName = aInterfaceName
      mMessageName = aMessageName
      mErrorText = aErrorText
      mSerializer.Load(New Byte() {})
    End Sub

#Region "IMessage"
    Public Sub InitializeRequestMessage(aChannel As IClientChannel, aLibraryName As String, aInterfaceName As String, aMessageName As String) Implements IMessage.InitializeRequestMessage
      Initialize(MessageKind.Request, 0, aInterfaceName, aMessageName, Nothing)
    End Sub

    Public Sub FinalizeMessage() Implements IMessage.FinalizeMessage
      mSerializer.Rewind()
    End Sub

    Public Sub Clear() Implements IMessage.Clear
      mSerializer.Load(New Byte() {})
    End Sub

    Public Sub WriteBoolean(aName As String, aValue As Boolean) Implements IMessage.WriteBoolean
      mSerializer.WriteBoolean(aName, aValue)
    End Sub

    Public Sub WriteInt32(aName As String, aValue As Integer) Implements IMessage.WriteInt32
      mSerializer.WriteInt32(aName, aValue)
    End Sub

    Public Sub WriteInt64(aName As String, aValue As Long) Implements IMessage.WriteInt64
      mSerializer.WriteInt64(aName, aValue)
    End Sub

    Public Sub WriteDouble(aName As String, aValue As Double) Implements IMessage.WriteDouble
      mSerializer.WriteDouble(aName, aValue)
    End Sub

    Public Sub WriteDecimal(aName As String, aValue As Decimal) Implements IMessage.WriteDecimal
      mSerializer.WriteDecimal(aName, aValue)
    End Sub

    Public Sub WriteDateTime(aName As String, aValue As Date) Implements IMessage.WriteDateTime
      mSerializer.WriteDateTime(aName, aValue)
    End Sub

    Public Sub WriteAnsiString(aName As String, aValue As String) Implements IMessage.WriteAnsiString
      mSerializer.WriteAnsiString(aName, aValue)
    End Sub

    Public Sub Write(aName As String, aValue As Object, aType As Type, aFormat As StreamingFormat) Implements IMessage.Write
      mSerializer.Write(aName, aValue, aType, aFormat)
    End Sub

    Public Function ReadBoolean(aName As String) As Boolean Implements IMessage.ReadBoolean
      Return mSerializer.ReadBoolean(aName)
    End Function

    Public Function ReadInt32(aName As String) As Integer Implements IMessage.ReadInt32
      Return mSerializer.ReadInt32(aName)
    End Function

    Public Function ReadInt64(aName As String) As Long Implements IMessage.ReadInt64
      Return mSerializer.ReadInt64(aName)
    End Function

    Public Function ReadDecimal(aName As String) As Decimal Implements IMessage.ReadDecimal
      Return mSerializer.ReadDecimal(aName)
    End Function

    Public Function ReadAnsiString(aName As String) As String Implements IMessage.ReadAnsiString
      Return mSerializer.ReadAnsiString(aName)
    End Function

    Public Function Read(aName As String, aType As Type, aFormat As StreamingFormat) As Object Implements IMessage.Read
      Return mSerializer.Read(aName, aType, aFormat)
    End Function
#End Region

#Region "Frames (the server side uses these too)"
    ''' <summary>Makes this message the reply to aRequest, with no values yet.</summary>
    Public Sub InitializeResponseMessage(aRequest As Message)
      Initialize(MessageKind.Response, aRequest.CallId, aRequest.InterfaceName, aRequest.MessageName, Nothing)
    End Sub

    ''' <summary>Makes this message a fault reply to aRequest; the client throws it from the call.</summary>
    Public Sub InitializeExceptionMessage(aRequest As Message, aExceptionName As String, aText As String)
      Initialize(MessageKind.Fault, aRequest.CallId, aRequest.InterfaceName, aExceptionName, aText)
    End Sub

    ''' <summary>Makes this message an event of the sink aSinkName, with no values yet.</summary>
    Public Sub InitializeEventMessage(aSinkName As String, aEventName As String)
      Initialize(MessageKind.Event, 0, aSinkName, aEventName, Nothing)
    End Sub

    ''' <summary>Writes this message as one frame.</summary>
    Public Sub WriteToStream(aStream As Stream)
      Dim payload As New MemoryStream()
      Dim writer As New BinaryWriter(payload)
      writer.Write(0)
      writer.Write(CByte(Kind))
      writer.Write(CallId)
      Serializer.WriteRaw(writer, mInterfaceName)
      Serializer.WriteRaw(writer, mMessageName)
      Serializer.WriteRaw(writer, mErrorText)
      writer.Write(mSerializer.ToArray())
      If SendLimit > 0 AndAlso payload.Length > SendLimit Then
        Throw New SuperChannelException(String.Format("The message ({0} bytes) exceeds MaxAllowedMessageSize.", payload.Length))
      End If
      payload.Position = 0
      writer.Write(CInt(payload.Length - 4))
      aStream.Write(payload.GetBuffer(), 0, CInt(payload.Length))
      aStream.Flush()
    End Sub

    ''' <summary>Reads one frame into this message; False at the end of the stream.</summary>
    Public Function ReadFromStream(aStream As Stream) As Boolean
      Return ReadFrame(aStream, 0)
    End Function

    Friend Function ReadFrame(aStream As Stream, aLimit As Integer) As Boolean
      Dim head = ReadBytes(aStream, 4, True)
      If head Is Nothing Then Return False
      Dim length = BitConverter.ToInt32(head, 0)
      If length < 9 OrElse (aLimit > 0 AndAlso length > aLimit) Then
        Throw New InvalidDataException(String.Format("Refused an incoming message of {0} bytes.", length))
      End If
      Dim reader As New BinaryReader(New MemoryStream(ReadBytes(aStream, length, False)))
      Dim kind = CType(reader.ReadByte(), MessageKind)
      Dim id = reader.ReadInt32()
      Dim interfaceName = Serializer.ReadRaw(reader)
      Dim messageName = Serializer.ReadRaw(reader)
      Dim errorText = Serializer.ReadRaw(reader)
      Initialize(kind, id, interfaceName, messageName, errorText)
      mSerializer.Load(reader.ReadBytes(length))
      Return True
    End Function

    Private Shared Function ReadBytes(aStream As Stream, aCount As Integer, aEndAllowed As Boolean) As Byte()
      Dim buffer(aCount - 1) As Byte
      Dim done = 0
      While done < aCount
        Dim n = aStream.Read(buffer, done, aCount - done)
        If n = 0 Then
          If done = 0 AndAlso aEndAllowed Then Return Nothing
          Throw New EndOfStreamException("The connection closed inside a message.")
        End If
        done += n
      End While
      Return buffer
    End Function

    ''' <summary>Takes the header and values of a reply that arrived for this request.</summary>
    Friend Sub TakeReply(aReply As Message)
      Initialize(aReply.Kind, aReply.CallId, aReply.InterfaceName, aReply.MessageName, aReply.ErrorText)
      mSerializer.Load(aReply.mSerializer.ToArray())
    End Sub

    Friend Sub Rewind()
      mSerializer.Rewind()
    End Sub
#End Region

  End Class

  ''' <summary>The binary message the program and the proxies use.</summary>
  Public Class BinMessage
    Inherits Message

    Public Property MaxAllowedMessageSize As Integer
    Public Property MaxAllowedReadStreamSize As Integer

    Friend Overrides Function CreateSibling() As Message
      Return New BinMessage With {.MaxAllowedMessageSize = MaxAllowedMessageSize, .MaxAllowedReadStreamSize = MaxAllowedReadStreamSize}
    End Function

    Friend Overrides ReadOnly Property SendLimit As Integer
      Get
        Return MaxAllowedMessageSize
      End Get
    End Property
  End Class

End Namespace
