' Splits each remote operation into a Begin method that builds and sends a request and an End
' method that unpacks the reply, on top of the RemObjects SDK AsyncProxy base. Every Begin method
' follows the same path: it takes a message from the base with __GetMessage, starts a request
' naming the interface and the operation, writes each argument by name, finalizes the message, and
' passes it to the client channel's AsyncDispatch. The returned IAsyncResult is the only link
' between the two halves, so the caller must hand it to the matching End method. That End method
' casts it to IClientAsyncResult, reads "#result" when the operation returns a value, and then
' clears the reply message. The message and channel given to the constructor are held by the base
' class and serve every operation.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports ROPBinary = RemObjects.SDK.BinarySerializer

Imports RemObjects.SDK.Types
Imports RemObjects.SDK.Server

Imports GARRATOR.Base


Namespace GARRATOR.P2P.Server
  #Disable Warning BC3112
  ''' <summary>
  ''' Names the RemObjects cross-platform license provider for component-model license checks on
  ''' this class; it plays no part in building or sending the requests below.
  ''' </summary>
  <System.ComponentModel.LicenseProviderAttribute(GetType(RemObjects.SDK.CrossPlatformLicenseProvider))> _
  Public Class GARRATOR_P2PService_AsyncProxy
    Inherits RemObjects.SDK.AsyncProxy
    Implements IMYFX_P2PService_Async

    ''' <summary>
    ''' The message fixes how requests are serialized and the channel carries them; both go straight
    ''' to the base AsyncProxy, which exposes them to every Begin method through __GetMessage and
    ''' __ClientChannel.
    ''' </summary>
    Public Sub New(aMessage As RemObjects.SDK.IMessage, aClientChannel As RemObjects.SDK.IClientChannel)
      MyBase.New(aMessage, aClientChannel)
    End Sub
  
    #Region "Async Implementation"
    ''' <summary>
    ''' This string is the interface name written into every request header, together with the
    ''' operation name. It must match the interface name the service side expects, not this class's
    ''' name, or no call will reach its target.
    ''' </summary>
    Protected Overrides Function __GetInterfaceName() As String

      Return "IMYFX_P2PService"

    End Function
    ''' <summary>
    ''' Sends six arguments: Order and Manager as complex objects streamed in binary form,
    ''' AccountNumber as an Int32, and the other three as ANSI strings. The callback and user data
    ''' are not serialized; they are only passed through to AsyncDispatch.
    ''' </summary>
    Public Overridable Function BeginSendTradeSignal(FromUserName As String, Order As Ticket, Manager As TradeManager, AccountNumber As Integer, Broker As String, Notes As String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult Implements IMYFX_P2PService_Async.BeginSendTradeSignal
      Dim __Message As RemObjects.SDK.IMessage
      __Message = __GetMessage()
      ' InitializeRequestMessage has to come before any Write, because it starts the request that
      ' the following writes fill. The last argument is the operation name "SendTradeSignal" that
      ' the service side uses to choose the method.
      __Message.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "SendTradeSignal")
      __Message.WriteAnsiString("FromUserName", FromUserName)
      ' GetType(Ticket) tells the serializer which complex type to stream for Order; Manager on
      ' the next line is handled the same way with TradeManager.
      __Message.Write("Order", Order, GetType(Ticket), RemObjects.SDK.StreamingFormat.Binary)
      __Message.Write("Manager", Manager, GetType(TradeManager), RemObjects.SDK.StreamingFormat.Binary)
      __Message.WriteInt32("AccountNumber", AccountNumber)
      __Message.WriteAnsiString("Broker", Broker)
      __Message.WriteAnsiString("Notes", Notes)
      ' FinalizeMessage closes the request after the last argument, so no Write may follow it.
      ' Keep the order of the writes above in step with the parameter order of the service
      ' definition when adding or moving arguments.
      __Message.FinalizeMessage()
      ' AsyncDispatch returns an IAsyncResult without waiting for the reply. The reply is later
      ' attached to that result's Message, which EndSendTradeSignal reads.
      Return DirectCast(__ClientChannel, RemObjects.SDK.IClientChannel).AsyncDispatch(__Message, __Callback, __UserData)
    End Function

    ''' <summary>
    ''' Pass only the IAsyncResult from BeginSendTradeSignal, because the reply is read as a Boolean
    ''' under "#result". A result from a different operation would carry a different reply.
    ''' </summary>
    Public Overridable Function EndSendTradeSignal(__AsyncResult As System.IAsyncResult) As Boolean Implements IMYFX_P2PService_Async.EndSendTradeSignal
      Dim __Message As RemObjects.SDK.IMessage
      Dim Result As Boolean
      ' DirectCast throws InvalidCastException if the result did not come from the channel's
      ' AsyncDispatch. The Message it exposes is the reply to this particular call.
      __Message = DirectCast(__AsyncResult, RemObjects.SDK.IClientAsyncResult).Message
      ' "#result" is the reserved name under which the return value travels. It is read before
      ' Clear because Clear resets the message that holds the value.
      Result = __Message.ReadBoolean("#result")
      __Message.Clear()
      Return Result
    End Function

    ''' <summary>
    ''' OpenPrice is written as a Decimal, so a price such as 1.23456 arrives exactly.
    ''' TradeModificationSignal and CloseTradeSignal instead send their prices as Double, which
    ''' keeps only the nearest binary value.
    ''' </summary>
    Public Overridable Function BeginSignalFollow(Username As String, P2PSignalID As Integer, Ticket As Integer, OpenPrice As Decimal, BrokerName As String, AccountNumber As Integer, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult Implements IMYFX_P2PService_Async.BeginSignalFollow
      Dim __Message As RemObjects.SDK.IMessage
      __Message = __GetMessage()
      __Message.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "SignalFollow")
      __Message.WriteAnsiString("Username", Username)
      __Message.WriteInt32("P2PSignalID", P2PSignalID)
      __Message.WriteInt32("Ticket", Ticket)
      __Message.WriteDecimal("OpenPrice", OpenPrice)
      __Message.WriteAnsiString("BrokerName", BrokerName)
      __Message.WriteInt32("AccountNumber", AccountNumber)
      __Message.FinalizeMessage()
      Return DirectCast(__ClientChannel, RemObjects.SDK.IClientChannel).AsyncDispatch(__Message, __Callback, __UserData)
    End Function

    ''' <summary>
    ''' SignalFollow returns no value, so this method reads nothing. It only takes the reply message
    ''' from the result and clears it.
    ''' </summary>
    Public Overridable Sub EndSignalFollow(__AsyncResult As System.IAsyncResult) Implements IMYFX_P2PService_Async.EndSignalFollow
      Dim __Message As RemObjects.SDK.IMessage
      __Message = DirectCast(__AsyncResult, RemObjects.SDK.IClientAsyncResult).Message
      __Message.Clear()
    End Sub

    ''' <summary>
    ''' Result here is an ordinary Int32 argument written by name, placed between UserPeerID and
    ''' Username. It has nothing to do with the reserved "#result" name, and EndAcceptFriend reads
    ''' no return value.
    ''' </summary>
    Public Overridable Function BeginAcceptFriend(UserPeerID As Integer, Username As String, Result As Integer, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult Implements IMYFX_P2PService_Async.BeginAcceptFriend
      Dim __Message As RemObjects.SDK.IMessage
      __Message = __GetMessage()
      __Message.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "AcceptFriend")
      __Message.WriteInt32("UserPeerID", UserPeerID)
      __Message.WriteAnsiString("Username", Username)
      __Message.WriteInt32("Result", Result)
      __Message.FinalizeMessage()
      Return DirectCast(__ClientChannel, RemObjects.SDK.IClientChannel).AsyncDispatch(__Message, __Callback, __UserData)
    End Function

    Public Overridable Sub EndAcceptFriend(__AsyncResult As System.IAsyncResult) Implements IMYFX_P2PService_Async.EndAcceptFriend
      Dim __Message As RemObjects.SDK.IMessage
      __Message = DirectCast(__AsyncResult, RemObjects.SDK.IClientAsyncResult).Message
      __Message.Clear()
    End Sub

    ''' <summary>
    ''' Identifies the peer by e-mail address. The only output is an Int32 that EndRequestPeer reads
    ''' back.
    ''' </summary>
    Public Overridable Function BeginRequestPeer(Username As String, PeerEmailAddress As String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult Implements IMYFX_P2PService_Async.BeginRequestPeer
      Dim __Message As RemObjects.SDK.IMessage
      __Message = __GetMessage()
      __Message.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "RequestPeer")
      __Message.WriteAnsiString("Username", Username)
      __Message.WriteAnsiString("PeerEmailAddress", PeerEmailAddress)
      __Message.FinalizeMessage()
      Return DirectCast(__ClientChannel, RemObjects.SDK.IClientChannel).AsyncDispatch(__Message, __Callback, __UserData)
    End Function

    ''' <summary>
    ''' The Int32 is returned exactly as read from "#result", and the message is cleared only after
    ''' the read. Any meaning of particular values is defined by the service, not by this proxy.
    ''' </summary>
    Public Overridable Function EndRequestPeer(__AsyncResult As System.IAsyncResult) As Integer Implements IMYFX_P2PService_Async.EndRequestPeer
      Dim __Message As RemObjects.SDK.IMessage
      Dim Result As Integer
      __Message = DirectCast(__AsyncResult, RemObjects.SDK.IClientAsyncResult).Message
      Result = __Message.ReadInt32("#result")
      __Message.Clear()
      Return Result
    End Function

    ''' <summary>
    ''' GetOnlinePeers, GetOfflinePeers and GetPendingPeers all send only Username and differ only
    ''' in the operation name written into the request.
    ''' </summary>
    Public Overridable Function BeginGetOnlinePeers(Username As String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult Implements IMYFX_P2PService_Async.BeginGetOnlinePeers
      Dim __Message As RemObjects.SDK.IMessage
      __Message = __GetMessage()
      __Message.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "GetOnlinePeers")
      __Message.WriteAnsiString("Username", Username)
      __Message.FinalizeMessage()
      Return DirectCast(__ClientChannel, RemObjects.SDK.IClientChannel).AsyncDispatch(__Message, __Callback, __UserData)
    End Function

    Public Overridable Function EndGetOnlinePeers(__AsyncResult As System.IAsyncResult) As PeerUser() Implements IMYFX_P2PService_Async.EndGetOnlinePeers
      Dim __Message As RemObjects.SDK.IMessage
      Dim Result As PeerUser()
      __Message = DirectCast(__AsyncResult, RemObjects.SDK.IClientAsyncResult).Message
      ' The reply is read as a PeerUser array in binary streaming format and cast back to the same
      ' type. DirectCast throws if the reply holds any other type.
      Result = DirectCast(__Message.Read("#result", GetType(PeerUser()), RemObjects.SDK.StreamingFormat.Binary), PeerUser())
      __Message.Clear()
      Return Result
    End Function

    ''' <summary>
    ''' Built exactly like BeginGetOnlinePeers except for the operation name "GetOfflinePeers". Its
    ''' reply is read the same way in EndGetOfflinePeers.
    ''' </summary>
    Public Overridable Function BeginGetOfflinePeers(Username As String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult Implements IMYFX_P2PService_Async.BeginGetOfflinePeers
      Dim __Message As RemObjects.SDK.IMessage
      __Message = __GetMessage()
      __Message.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "GetOfflinePeers")
      __Message.WriteAnsiString("Username", Username)
      __Message.FinalizeMessage()
      Return DirectCast(__ClientChannel, RemObjects.SDK.IClientChannel).AsyncDispatch(__Message, __Callback, __UserData)
    End Function

    Public Overridable Function EndGetOfflinePeers(__AsyncResult As System.IAsyncResult) As PeerUser() Implements IMYFX_P2PService_Async.EndGetOfflinePeers
      Dim __Message As RemObjects.SDK.IMessage
      Dim Result As PeerUser()
      __Message = DirectCast(__AsyncResult, RemObjects.SDK.IClientAsyncResult).Message
      Result = DirectCast(__Message.Read("#result", GetType(PeerUser()), RemObjects.SDK.StreamingFormat.Binary), PeerUser())
      __Message.Clear()
      Return Result
    End Function

    ''' <summary>
    ''' StopLoss and TakeProfit are written as Double. A value such as 1.1 therefore travels as the
    ''' nearest binary double, unlike the exact Decimal OpenPrice in SignalFollow.
    ''' </summary>
    Public Overridable Function BeginTradeModificationSignal(Username As String, AccountNumber As Integer, TicketNumber As Integer, StopLoss As Double, TakeProfit As Double, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult Implements IMYFX_P2PService_Async.BeginTradeModificationSignal
      Dim __Message As RemObjects.SDK.IMessage
      __Message = __GetMessage()
      __Message.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "TradeModificationSignal")
      __Message.WriteAnsiString("Username", Username)
      __Message.WriteInt32("AccountNumber", AccountNumber)
      __Message.WriteInt32("TicketNumber", TicketNumber)
      __Message.WriteDouble("StopLoss", StopLoss)
      __Message.WriteDouble("TakeProfit", TakeProfit)
      __Message.FinalizeMessage()
      Return DirectCast(__ClientChannel, RemObjects.SDK.IClientChannel).AsyncDispatch(__Message, __Callback, __UserData)
    End Function

    ''' <summary>
    ''' Reads the Boolean "#result" reply of TradeModificationSignal and clears the message, the
    ''' same pattern EndSendTradeSignal and EndCloseTradeSignal follow.
    ''' </summary>
    Public Overridable Function EndTradeModificationSignal(__AsyncResult As System.IAsyncResult) As Boolean Implements IMYFX_P2PService_Async.EndTradeModificationSignal
      Dim __Message As RemObjects.SDK.IMessage
      Dim Result As Boolean
      __Message = DirectCast(__AsyncResult, RemObjects.SDK.IClientAsyncResult).Message
      Result = __Message.ReadBoolean("#result")
      __Message.Clear()
      Return Result
    End Function

    ''' <summary>
    ''' The parameter named Message only compiles next to the local variable because the local is
    ''' spelled __Message. Visual Basic names are not case-sensitive, so a local named Message would
    ''' clash with this parameter.
    ''' </summary>
    Public Overridable Function BeginCloseTradeSignal(Username As String, AccountNumber As Integer, Ticket As Integer, ClosePrice As Double, Message As String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult Implements IMYFX_P2PService_Async.BeginCloseTradeSignal
      Dim __Message As RemObjects.SDK.IMessage
      __Message = __GetMessage()
      __Message.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "CloseTradeSignal")
      __Message.WriteAnsiString("Username", Username)
      __Message.WriteInt32("AccountNumber", AccountNumber)
      __Message.WriteInt32("Ticket", Ticket)
      ' ClosePrice goes as a Double, like the prices in TradeModificationSignal, while Ticket and
      ' AccountNumber go as Int32 values.
      __Message.WriteDouble("ClosePrice", ClosePrice)
      __Message.WriteAnsiString("Message", Message)
      __Message.FinalizeMessage()
      Return DirectCast(__ClientChannel, RemObjects.SDK.IClientChannel).AsyncDispatch(__Message, __Callback, __UserData)
    End Function

    Public Overridable Function EndCloseTradeSignal(__AsyncResult As System.IAsyncResult) As Boolean Implements IMYFX_P2PService_Async.EndCloseTradeSignal
      Dim __Message As RemObjects.SDK.IMessage
      Dim Result As Boolean
      __Message = DirectCast(__AsyncResult, RemObjects.SDK.IClientAsyncResult).Message
      Result = __Message.ReadBoolean("#result")
      __Message.Clear()
      Return Result
    End Function

    ''' <summary>
    ''' Identifies the friend by e-mail address, as RequestPeer does, rather than by the Int32 peer
    ''' ID that AcceptFriend uses.
    ''' </summary>
    Public Overridable Function BeginRemoveFriend(Username As String, FriendEmail As String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult Implements IMYFX_P2PService_Async.BeginRemoveFriend
      Dim __Message As RemObjects.SDK.IMessage
      __Message = __GetMessage()
      __Message.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "RemoveFriend")
      __Message.WriteAnsiString("Username", Username)
      __Message.WriteAnsiString("FriendEmail", FriendEmail)
      __Message.FinalizeMessage()
      Return DirectCast(__ClientChannel, RemObjects.SDK.IClientChannel).AsyncDispatch(__Message, __Callback, __UserData)
    End Function

    ''' <summary>
    ''' RemoveFriend returns no value; this method only clears the reply message carried by the
    ''' result.
    ''' </summary>
    Public Overridable Sub EndRemoveFriend(__AsyncResult As System.IAsyncResult) Implements IMYFX_P2PService_Async.EndRemoveFriend
      Dim __Message As RemObjects.SDK.IMessage
      __Message = DirectCast(__AsyncResult, RemObjects.SDK.IClientAsyncResult).Message
      __Message.Clear()
    End Sub

    ''' <summary>
    ''' Same request shape as the other peer-list operations, with the operation name
    ''' "GetPendingPeers".
    ''' </summary>
    Public Overridable Function BeginGetPendingPeers(Username As String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult Implements IMYFX_P2PService_Async.BeginGetPendingPeers
      Dim __Message As RemObjects.SDK.IMessage
      __Message = __GetMessage()
      __Message.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "GetPendingPeers")
      __Message.WriteAnsiString("Username", Username)
      __Message.FinalizeMessage()
      Return DirectCast(__ClientChannel, RemObjects.SDK.IClientChannel).AsyncDispatch(__Message, __Callback, __UserData)
    End Function

    Public Overridable Function EndGetPendingPeers(__AsyncResult As System.IAsyncResult) As PeerUser() Implements IMYFX_P2PService_Async.EndGetPendingPeers
      Dim __Message As RemObjects.SDK.IMessage
      Dim Result As PeerUser()
      __Message = DirectCast(__AsyncResult, RemObjects.SDK.IClientAsyncResult).Message
      Result = DirectCast(__Message.Read("#result", GetType(PeerUser()), RemObjects.SDK.StreamingFormat.Binary), PeerUser())
      __Message.Clear()
      Return Result
    End Function

    ''' <summary>
    ''' Writes the sender, the text and then the recipient, in that order. The recipient comes last
    ''' even though the parameter list names it after Message.
    ''' </summary>
    Public Overridable Function BeginSendMessage(Username As String, Message As String, ToUsername As String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult Implements IMYFX_P2PService_Async.BeginSendMessage
      Dim __Message As RemObjects.SDK.IMessage
      __Message = __GetMessage()
      __Message.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "SendMessage")
      __Message.WriteAnsiString("Username", Username)
      __Message.WriteAnsiString("Message", Message)
      __Message.WriteAnsiString("ToUsername", ToUsername)
      __Message.FinalizeMessage()
      Return DirectCast(__ClientChannel, RemObjects.SDK.IClientChannel).AsyncDispatch(__Message, __Callback, __UserData)
    End Function

    Public Overridable Sub EndSendMessage(__AsyncResult As System.IAsyncResult) Implements IMYFX_P2PService_Async.EndSendMessage
      Dim __Message As RemObjects.SDK.IMessage
      __Message = DirectCast(__AsyncResult, RemObjects.SDK.IClientAsyncResult).Message
      __Message.Clear()
    End Sub

    ''' <summary>
    ''' Same shape as BeginSendMessage but without a recipient argument. EndSendBroadcast reads no
    ''' return value.
    ''' </summary>
    Public Overridable Function BeginSendBroadcast(Username As String, Message As String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult Implements IMYFX_P2PService_Async.BeginSendBroadcast
      Dim __Message As RemObjects.SDK.IMessage
      __Message = __GetMessage()
      __Message.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "SendBroadcast")
      __Message.WriteAnsiString("Username", Username)
      __Message.WriteAnsiString("Message", Message)
      __Message.FinalizeMessage()
      Return DirectCast(__ClientChannel, RemObjects.SDK.IClientChannel).AsyncDispatch(__Message, __Callback, __UserData)
    End Function

    Public Overridable Sub EndSendBroadcast(__AsyncResult As System.IAsyncResult) Implements IMYFX_P2PService_Async.EndSendBroadcast
      Dim __Message As RemObjects.SDK.IMessage
      __Message = DirectCast(__AsyncResult, RemObjects.SDK.IClientAsyncResult).Message
      __Message.Clear()
    End Sub

    ''' <summary>
    ''' Sends four ANSI strings. EndSendEmail reads no "#result", so this proxy reports no delivery
    ''' outcome to the caller.
    ''' </summary>
    Public Overridable Function BeginSendEmail(Username As String, ToAddress As String, Subject As String, Body As String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult Implements IMYFX_P2PService_Async.BeginSendEmail
      Dim __Message As RemObjects.SDK.IMessage
      __Message = __GetMessage()
      __Message.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "SendEmail")
      __Message.WriteAnsiString("Username", Username)
      __Message.WriteAnsiString("ToAddress", ToAddress)
      __Message.WriteAnsiString("Subject", Subject)
      __Message.WriteAnsiString("Body", Body)
      __Message.FinalizeMessage()
      Return DirectCast(__ClientChannel, RemObjects.SDK.IClientChannel).AsyncDispatch(__Message, __Callback, __UserData)
    End Function

    Public Overridable Sub EndSendEmail(__AsyncResult As System.IAsyncResult) Implements IMYFX_P2PService_Async.EndSendEmail
      Dim __Message As RemObjects.SDK.IMessage
      __Message = DirectCast(__AsyncResult, RemObjects.SDK.IClientAsyncResult).Message
      __Message.Clear()
    End Sub

    ''' <summary>
    ''' IsLicenseUpgrade is written with WriteBoolean after the two strings. The reply is an
    ''' ActivationReceipt object that EndGenerateLicense reads.
    ''' </summary>
    Public Overridable Function BeginGenerateLicense(HardwareID As String, Username As String, IsLicenseUpgrade As Boolean, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult Implements IMYFX_P2PService_Async.BeginGenerateLicense
      Dim __Message As RemObjects.SDK.IMessage
      __Message = __GetMessage()
      __Message.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "GenerateLicense")
      __Message.WriteAnsiString("HardwareID", HardwareID)
      __Message.WriteAnsiString("Username", Username)
      __Message.WriteBoolean("IsLicenseUpgrade", IsLicenseUpgrade)
      __Message.FinalizeMessage()
      Return DirectCast(__ClientChannel, RemObjects.SDK.IClientChannel).AsyncDispatch(__Message, __Callback, __UserData)
    End Function

    Public Overridable Function EndGenerateLicense(__AsyncResult As System.IAsyncResult) As ActivationReceipt Implements IMYFX_P2PService_Async.EndGenerateLicense
      Dim __Message As RemObjects.SDK.IMessage
      Dim Result As ActivationReceipt
      __Message = DirectCast(__AsyncResult, RemObjects.SDK.IClientAsyncResult).Message
      ' The receipt is read as a complex type in binary streaming format. The cast fails if the
      ' reply does not hold an ActivationReceipt.
      Result = DirectCast(__Message.Read("#result", GetType(ActivationReceipt), RemObjects.SDK.StreamingFormat.Binary), ActivationReceipt)
      __Message.Clear()
      Return Result
    End Function

    ''' <summary>
    ''' Version travels as a plain ANSI string, not as a typed version value. EndIsUpdateAvailable
    ''' reads nothing back from the reply.
    ''' </summary>
    Public Overridable Function BeginIsUpdateAvailable(Username As String, Version As String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult Implements IMYFX_P2PService_Async.BeginIsUpdateAvailable
      Dim __Message As RemObjects.SDK.IMessage
      __Message = __GetMessage()
      __Message.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "IsUpdateAvailable")
      __Message.WriteAnsiString("Username", Username)
      __Message.WriteAnsiString("Version", Version)
      __Message.FinalizeMessage()
      Return DirectCast(__ClientChannel, RemObjects.SDK.IClientChannel).AsyncDispatch(__Message, __Callback, __UserData)
    End Function

    Public Overridable Sub EndIsUpdateAvailable(__AsyncResult As System.IAsyncResult) Implements IMYFX_P2PService_Async.EndIsUpdateAvailable
      Dim __Message As RemObjects.SDK.IMessage
      __Message = DirectCast(__AsyncResult, RemObjects.SDK.IClientAsyncResult).Message
      __Message.Clear()
    End Sub

    ''' <summary>
    ''' Sends only Username. The matching End method takes no return value and just clears the
    ''' reply.
    ''' </summary>
    Public Overridable Function BeginTouch(Username As String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult Implements IMYFX_P2PService_Async.BeginTouch
      Dim __Message As RemObjects.SDK.IMessage
      __Message = __GetMessage()
      __Message.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "Touch")
      __Message.WriteAnsiString("Username", Username)
      __Message.FinalizeMessage()
      Return DirectCast(__ClientChannel, RemObjects.SDK.IClientChannel).AsyncDispatch(__Message, __Callback, __UserData)
    End Function

    Public Overridable Sub EndTouch(__AsyncResult As System.IAsyncResult) Implements IMYFX_P2PService_Async.EndTouch
      Dim __Message As RemObjects.SDK.IMessage
      __Message = DirectCast(__AsyncResult, RemObjects.SDK.IClientAsyncResult).Message
      __Message.Clear()
    End Sub

    ''' <summary>
    ''' AccountNumber here is an ANSI string, while SendTradeSignal, SignalFollow,
    ''' TradeModificationSignal and CloseTradeSignal send it as an Int32. Callers must convert
    ''' between the two forms themselves.
    ''' </summary>
    Public Overridable Function BeginAccountConnected(BrokerName As String, AccountNumber As String, IsDemo As Boolean, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult Implements IMYFX_P2PService_Async.BeginAccountConnected
      Dim __Message As RemObjects.SDK.IMessage
      __Message = __GetMessage()
      __Message.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "AccountConnected")
      __Message.WriteAnsiString("BrokerName", BrokerName)
      __Message.WriteAnsiString("AccountNumber", AccountNumber)
      __Message.WriteBoolean("IsDemo", IsDemo)
      __Message.FinalizeMessage()
      Return DirectCast(__ClientChannel, RemObjects.SDK.IClientChannel).AsyncDispatch(__Message, __Callback, __UserData)
    End Function

    Public Overridable Function EndAccountConnected(__AsyncResult As System.IAsyncResult) As AccountConnectedResult Implements IMYFX_P2PService_Async.EndAccountConnected
      Dim __Message As RemObjects.SDK.IMessage
      Dim Result As AccountConnectedResult
      __Message = DirectCast(__AsyncResult, RemObjects.SDK.IClientAsyncResult).Message
      ' AccountConnectedResult is read as a complex type in binary streaming format and cast back
      ' before the message is cleared.
      Result = DirectCast(__Message.Read("#result", GetType(AccountConnectedResult), RemObjects.SDK.StreamingFormat.Binary), AccountConnectedResult)
      __Message.Clear()
      Return Result
    End Function

    ''' <summary>
    ''' CreationDateTime is written with WriteDateTime and is the only date argument in this proxy.
    ''' Message and Version follow as strings.
    ''' </summary>
    Public Overridable Function BeginReportLogFile(CreationDateTime As Date, Message As String, Version As String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult Implements IMYFX_P2PService_Async.BeginReportLogFile
      Dim __Message As RemObjects.SDK.IMessage
      __Message = __GetMessage()
      __Message.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "ReportLogFile")
      __Message.WriteDateTime("CreationDateTime", CreationDateTime)
      __Message.WriteAnsiString("Message", Message)
      __Message.WriteAnsiString("Version", Version)
      __Message.FinalizeMessage()
      Return DirectCast(__ClientChannel, RemObjects.SDK.IClientChannel).AsyncDispatch(__Message, __Callback, __UserData)
    End Function

    Public Overridable Sub EndReportLogFile(__AsyncResult As System.IAsyncResult) Implements IMYFX_P2PService_Async.EndReportLogFile
      Dim __Message As RemObjects.SDK.IMessage
      __Message = DirectCast(__AsyncResult, RemObjects.SDK.IClientAsyncResult).Message
      __Message.Clear()
    End Sub

    ''' <summary>
    ''' Sends two strings and receives a BrandedConsole object, read in EndGetBrokerLogo in binary
    ''' streaming format.
    ''' </summary>
    Public Overridable Function BeginGetBrokerLogo(Username As String, BrokerName As String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult Implements IMYFX_P2PService_Async.BeginGetBrokerLogo
      Dim __Message As RemObjects.SDK.IMessage
      __Message = __GetMessage()
      __Message.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "GetBrokerLogo")
      __Message.WriteAnsiString("Username", Username)
      __Message.WriteAnsiString("BrokerName", BrokerName)
      __Message.FinalizeMessage()
      Return DirectCast(__ClientChannel, RemObjects.SDK.IClientChannel).AsyncDispatch(__Message, __Callback, __UserData)
    End Function

    Public Overridable Function EndGetBrokerLogo(__AsyncResult As System.IAsyncResult) As BrandedConsole Implements IMYFX_P2PService_Async.EndGetBrokerLogo
      Dim __Message As RemObjects.SDK.IMessage
      Dim Result As BrandedConsole
      __Message = DirectCast(__AsyncResult, RemObjects.SDK.IClientAsyncResult).Message
      ' The cast to BrandedConsole must match the type passed to Read; both name the same type, so
      ' the value is returned as read.
      Result = DirectCast(__Message.Read("#result", GetType(BrandedConsole), RemObjects.SDK.StreamingFormat.Binary), BrandedConsole)
      __Message.Clear()
      Return Result
    End Function

    ''' <summary>
    ''' AdNumber is sent as an ANSI string rather than a number. EndAdvertisementTracker reads no
    ''' return value.
    ''' </summary>
    Public Overridable Function BeginAdvertisementTracker(UserName As String, AdNumber As String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult Implements IMYFX_P2PService_Async.BeginAdvertisementTracker
      Dim __Message As RemObjects.SDK.IMessage
      __Message = __GetMessage()
      __Message.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "AdvertisementTracker")
      __Message.WriteAnsiString("UserName", UserName)
      __Message.WriteAnsiString("AdNumber", AdNumber)
      __Message.FinalizeMessage()
      Return DirectCast(__ClientChannel, RemObjects.SDK.IClientChannel).AsyncDispatch(__Message, __Callback, __UserData)
    End Function

    Public Overridable Sub EndAdvertisementTracker(__AsyncResult As System.IAsyncResult) Implements IMYFX_P2PService_Async.EndAdvertisementTracker
      Dim __Message As RemObjects.SDK.IMessage
      __Message = DirectCast(__AsyncResult, RemObjects.SDK.IClientAsyncResult).Message
      __Message.Clear()
    End Sub

    #End Region
    
  End Class
  #Enable Warning BC3112
End Namespace
