Imports System
Imports System.ComponentModel
Imports RemObjects.SDK
Imports RemObjects.SDK.Types
Imports System.ComponentModel.Design
Namespace GARRATOR.P2P.Server

''' <summary>
''' Async version of interface "IP2P_PublicationService". Use the <see cref="BeginPublishAccountSnapshot(String, Double, Double, Double, Double, Double, Int64, String, Int64, Double, Double, String, String, AsyncCallback, Object)" /> and <see cref="EndPublishAccountSnapshot(IAsyncResult)" /> methods to invoke the method "PublishAccountSnapshot".
''' <br />
''' Use the <see cref="BeginPublishTrade(String, Double, String, Ticket(), AsyncCallback, Object)" /> and <see cref="EndPublishTrade(IAsyncResult)" /> methods to invoke the method "PublishTrade".
''' <br />
''' Use the <see cref="BeginPublishClosedTrade(String, Double, String, Ticket(), AsyncCallback, Object)" /> and <see cref="EndPublishClosedTrade(IAsyncResult)" /> methods to invoke the method "PublishClosedTrade".
''' <para>
''' <br />
''' (created directly from interface "P2P_PublicationService")
''' </para>
''' </summary>
<LicenseProvider(GetType(RemObjects.SDK.LicenseProvider))> _
Public Class P2P_PublicationService_AsyncProxy
	Inherits RemObjects.SDK.AsyncProxy
	Implements IP2P_PublicationService_Async

Public Sub New(aMessage As RemObjects.SDK.IMessage, aClientChannel As RemObjects.SDK.IClientChannel)
  MyBase.New(aMessage, aClientChannel)
End Sub

Protected Overrides Function __GetInterfaceName() As String
  ' The server resolves calls by this service name, so it must match the name the service is
  ' registered under there.
  Return "P2P_PublicationService"
End Function

	''' <summary>
''' Initiates an asynchronous call to method "PublishAccountSnapshot".
''' <br />
''' <see cref=" EndPublishAccountSnapshot(IAsyncResult)" /> Must be called to finalize the invocation.
''' </summary>
''' <param name="Username">Method parameter.</param>
''' <param name="Balance">Method parameter.</param>
''' <param name="Equity">Method parameter.</param>
''' <param name="Margin">Method parameter.</param>
''' <param name="FreeMargin">Method parameter.</param>
''' <param name="FloatingPL">Method parameter.</param>
''' <param name="AccountNumber">Method parameter.</param>
''' <param name="BrokerName">Method parameter.</param>
''' <param name="NumberOpenPositions">Method parameter.</param>
''' <param name="AccountFloatingPercent">Method parameter.</param>
''' <param name="AccountRiskPercent">Method parameter.</param>
''' <param name="AccountType">Method parameter.</param>
''' <param name="Currency">Method parameter.</param>
''' <param name="__Callback">An optional AsyncCallBack, to which execution will be passed back when the invocation completes.</param>
''' <param name="__UserData">An optional extra parameter that can be passed to the method, and will be made available via IAsyncResult's AsyncState property.</param>
''' <returns>An IAsyncResult instance that you may use to track the status of the asynchronous operation. Depending on the value of the IsSynchronous property,the IAsyncResult may have already completed.</returns>
Public Overridable Function BeginPublishAccountSnapshot(Username As String, Balance As Double, Equity As Double, Margin As Double, FreeMargin As Double, FloatingPL As Double, AccountNumber As Int64, BrokerName As String, NumberOpenPositions As Int64, AccountFloatingPercent As Double, AccountRiskPercent As Double, AccountType As String, Currency As String, __Callback As AsyncCallback, __UserData As Object) As IAsyncResult Implements IP2P_PublicationService_Async.BeginPublishAccountSnapshot
  Dim __Msg As IMessage
  __Msg = DirectCast(Me.__GetMessage(), IMessage)
  ' The library, interface and method names together select the remote operation.
  ' "PublishAccountSnapshot" must match the server's method name exactly.
  __Msg.InitializeRequestMessage(Me.__ClientChannel, "LibraryName", Me.__GetActiveInterfaceName(), "PublishAccountSnapshot")
  ' Fields are written in the order of the remote method's parameters, and the receiving side
  ' reads them in that order. Reordering, adding or dropping a write breaks decoding of every
  ' later field. Strings go out as ANSI, so characters outside that code page may not survive.
  __Msg.WriteAnsiString("Username", Username)
  __Msg.WriteDouble("Balance", Balance)
  __Msg.WriteDouble("Equity", Equity)
  __Msg.WriteDouble("Margin", Margin)
  __Msg.WriteDouble("FreeMargin", FreeMargin)
  __Msg.WriteDouble("FloatingPL", FloatingPL)
  ' AccountNumber and NumberOpenPositions are written as Int64 here. The wire type has to match
  ' the server's declaration for this method.
  __Msg.WriteInt64("AccountNumber", AccountNumber)
  __Msg.WriteAnsiString("BrokerName", BrokerName)
  __Msg.WriteInt64("NumberOpenPositions", NumberOpenPositions)
  __Msg.WriteDouble("AccountFloatingPercent", AccountFloatingPercent)
  __Msg.WriteDouble("AccountRiskPercent", AccountRiskPercent)
  __Msg.WriteAnsiString("AccountType", AccountType)
  __Msg.WriteAnsiString("Currency", Currency)
  ' Finalizing must come after the last write and before dispatch. Anything written afterwards is
  ' not part of the request.
  __Msg.FinalizeMessage()
  ' The returned result is the only handle to this call's message and must be passed to
  ' EndPublishAccountSnapshot. It may already be completed when it is returned.
  Return DirectCast(Me.__ClientChannel.AsyncDispatch(__Msg, __Callback, __UserData), IAsyncResult)
End Function

''' <summary>
''' Completes an asynchronous invocation of method "PublishAccountSnapshot" and gets the result.
''' </summary>
''' <param name="__AsyncResult">An IAsyncResult instance that was returned earlier.</param>
Public Overridable Sub EndPublishAccountSnapshot(__AsyncResult As IAsyncResult) Implements IP2P_PublicationService_Async.EndPublishAccountSnapshot
  Dim __Msg As IMessage
  ' DirectCast throws InvalidCastException if the result was not produced by this proxy's channel.
  ' Only a result returned by the matching Begin call is valid here.
  __Msg = DirectCast(DirectCast(__AsyncResult, IClientAsyncResult).Message, IMessage)
  ' The method returns nothing, so no reply fields are read. The message is only cleared.
  __Msg.Clear()
End Sub

''' <summary>
''' Initiates an asynchronous call to method "PublishTrade".
''' <br />
''' <see cref=" EndPublishTrade(IAsyncResult)" /> Must be called to finalize the invocation.
''' </summary>
''' <param name="Username">Method parameter.</param>
''' <param name="AccountNumber">Method parameter.</param>
''' <param name="BrokerName">Method parameter.</param>
''' <param name="Tickets">Method parameter.</param>
''' <param name="__Callback">An optional AsyncCallBack, to which execution will be passed back when the invocation completes.</param>
''' <param name="__UserData">An optional extra parameter that can be passed to the method, and will be made available via IAsyncResult's AsyncState property.</param>
''' <returns>An IAsyncResult instance that you may use to track the status of the asynchronous operation. Depending on the value of the IsSynchronous property,the IAsyncResult may have already completed.</returns>
Public Overridable Function BeginPublishTrade(Username As String, AccountNumber As Double, BrokerName As String, Tickets As Ticket(), __Callback As AsyncCallback, __UserData As Object) As IAsyncResult Implements IP2P_PublicationService_Async.BeginPublishTrade
  Dim __Msg As IMessage
  __Msg = DirectCast(Me.__GetMessage(), IMessage)
  __Msg.InitializeRequestMessage(Me.__ClientChannel, "LibraryName", Me.__GetActiveInterfaceName(), "PublishTrade")
  __Msg.WriteAnsiString("Username", Username)
  ' AccountNumber is written as a Double for this method, unlike the Int64 in
  ' PublishAccountSnapshot. The two are not interchangeable on the wire.
  __Msg.WriteDouble("AccountNumber", AccountNumber)
  __Msg.WriteAnsiString("BrokerName", BrokerName)
  ' The explicit Ticket() type tells the serializer how to stream each element. The server must
  ' expect an array of the same Ticket structure.
  __Msg.Write("Tickets", Tickets, GetType(Ticket()), StreamingFormat.Default)
  __Msg.FinalizeMessage()
  Return DirectCast(Me.__ClientChannel.AsyncDispatch(__Msg, __Callback, __UserData), IAsyncResult)
End Function

''' <summary>
''' Completes an asynchronous invocation of method "PublishTrade" and gets the result.
''' </summary>
''' <param name="__AsyncResult">An IAsyncResult instance that was returned earlier.</param>
Public Overridable Sub EndPublishTrade(__AsyncResult As IAsyncResult) Implements IP2P_PublicationService_Async.EndPublishTrade
  Dim __Msg As IMessage
  ' The message is taken from the result of BeginPublishTrade. A result from a different Begin
  ' call would clear that call's message instead.
  __Msg = DirectCast(DirectCast(__AsyncResult, IClientAsyncResult).Message, IMessage)
  __Msg.Clear()
End Sub

''' <summary>
''' Initiates an asynchronous call to method "PublishClosedTrade".
''' <br />
''' <see cref=" EndPublishClosedTrade(IAsyncResult)" /> Must be called to finalize the invocation.
''' </summary>
''' <param name="Username">Method parameter.</param>
''' <param name="AccountNumber">Method parameter.</param>
''' <param name="BrokerName">Method parameter.</param>
''' <param name="Tickets">Method parameter.</param>
''' <param name="__Callback">An optional AsyncCallBack, to which execution will be passed back when the invocation completes.</param>
''' <param name="__UserData">An optional extra parameter that can be passed to the method, and will be made available via IAsyncResult's AsyncState property.</param>
''' <returns>An IAsyncResult instance that you may use to track the status of the asynchronous operation. Depending on the value of the IsSynchronous property,the IAsyncResult may have already completed.</returns>
Public Overridable Function BeginPublishClosedTrade(Username As String, AccountNumber As Double, BrokerName As String, Tickets As Ticket(), __Callback As AsyncCallback, __UserData As Object) As IAsyncResult Implements IP2P_PublicationService_Async.BeginPublishClosedTrade
  Dim __Msg As IMessage
  __Msg = DirectCast(Me.__GetMessage(), IMessage)
  __Msg.InitializeRequestMessage(Me.__ClientChannel, "LibraryName", Me.__GetActiveInterfaceName(), "PublishClosedTrade")
  __Msg.WriteAnsiString("Username", Username)
  __Msg.WriteDouble("AccountNumber", AccountNumber)
  __Msg.WriteAnsiString("BrokerName", BrokerName)
  ' Same layout as PublishTrade. Only the remote method name differs, so both methods must change
  ' together.
  __Msg.Write("Tickets", Tickets, GetType(Ticket()), StreamingFormat.Default)
  __Msg.FinalizeMessage()
  Return DirectCast(Me.__ClientChannel.AsyncDispatch(__Msg, __Callback, __UserData), IAsyncResult)
End Function

''' <summary>
''' Completes an asynchronous invocation of method "PublishClosedTrade" and gets the result.
''' </summary>
''' <param name="__AsyncResult">An IAsyncResult instance that was returned earlier.</param>
Public Overridable Sub EndPublishClosedTrade(__AsyncResult As IAsyncResult) Implements IP2P_PublicationService_Async.EndPublishClosedTrade
  Dim __Msg As IMessage
  ' The message is taken from the result of BeginPublishClosedTrade and cleared. No reply data is
  ' read.
  __Msg = DirectCast(DirectCast(__AsyncResult, IClientAsyncResult).Message, IMessage)
  __Msg.Clear()
End Sub
End Class
End Namespace
