' Stand-in for RemObjects SDK (a commercial remoting library): the interfaces that the P2P proxies,
' the event sink and the program use.
Namespace RemObjects.SDK

  ''' <summary>A request or reply: a header and a row of values read back in the order written.</summary>
  Public Interface IMessage
    Sub InitializeRequestMessage(aChannel As IClientChannel, aLibraryName As String, aInterfaceName As String, aMessageName As String)
    Sub WriteBoolean(aName As String, aValue As Boolean)
    Sub WriteInt32(aName As String, aValue As Integer)
    Sub WriteInt64(aName As String, aValue As Long)
    Sub WriteDouble(aName As String, aValue As Double)
    Sub WriteDecimal(aName As String, aValue As Decimal)
    Sub WriteDateTime(aName As String, aValue As Date)
    Sub WriteAnsiString(aName As String, aValue As String)
    Sub Write(aName As String, aValue As Object, aType As Type, aFormat As StreamingFormat)
    Sub FinalizeMessage()
    Sub Clear()
    Function ReadBoolean(aName As String) As Boolean
    Function ReadInt32(aName As String) As Integer
    Function ReadInt64(aName As String) As Long
    Function ReadDecimal(aName As String) As Decimal
    Function ReadAnsiString(aName As String) As String
    Function Read(aName As String, aType As Type, aFormat As StreamingFormat) As Object
  End Interface

  ''' <summary>Carries a finalized request to the server and brings its reply back into the same message.</summary>
  Public Interface IClientChannel
    Sub Dispatch(aMessage As IMessage)
    Function AsyncDispatch(aMessage As IMessage, aCallback As AsyncCallback, aUserData As Object) As IAsyncResult
  End Interface

  ''' <summary>Handle of an asynchronous call. Message waits for the reply and rethrows the call's failure.</summary>
  Public Interface IClientAsyncResult
    Inherits IAsyncResult
    ReadOnly Property Message As IMessage
  End Interface

  ''' <summary>Marks a service contract.</summary>
  Public Interface IROService
  End Interface

  ''' <summary>Marks the asynchronous twin of a service contract.</summary>
  Public Interface IROService_Async
  End Interface

  ''' <summary>Marks an interface whose methods the server calls as events.</summary>
  Public Interface IROEventSink
  End Interface

  ''' <summary>The handlers registered for one event sink.</summary>
  Public Interface IROEventSinkHandlers
    ReadOnly Property Count As Integer
    Default ReadOnly Property Item(aIndex As Integer) As IROEventSink
  End Interface

End Namespace
