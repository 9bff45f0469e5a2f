Imports RemObjects.SDK

Namespace GARRATOR.P2P.Server
''' <summary>
''' Contract for the main P2P service. Signatures mirror the server side, so names, order and types
''' stay as declared.
''' </summary>
Public Interface IMYFX_P2PService
	Inherits RemObjects.SDK.IROService


	' Wraps calls to the SendTradeSignal method.
	Function SendTradeSignal(FromUserName As System.String, [Order] As GARRATOR.P2P.Server.Ticket, Manager As GARRATOR.P2P.Server.TradeManager, AccountNumber As System.Int32, Broker As System.String, Notes As System.String) As System.Boolean

	' Wraps calls to the SignalFollow method.
	Sub SignalFollow(Username As System.String, P2PSignalID As System.Int32, Ticket As System.Int32, OpenPrice As System.Decimal, BrokerName As System.String, AccountNumber As System.Int32)

	' Wraps calls to the AcceptFriend method.
	Sub AcceptFriend(UserPeerID As System.Int32, Username As System.String, Result As System.Int32)

	' Wraps calls to the RequestPeer method.
	Function RequestPeer(Username As System.String, PeerEmailAddress As System.String) As System.Int32


	' Wraps calls to the GetOnlinePeers method.
	Function GetOnlinePeers(Username As System.String) As GARRATOR.P2P.Server.PeerUser()

	' Wraps calls to the GetOfflinePeers method.
	Function GetOfflinePeers(Username As System.String) As GARRATOR.P2P.Server.PeerUser()


	' Wraps calls to the TradeModificationSignal method.
	Function TradeModificationSignal(Username As System.String, AccountNumber As System.Int32, TicketNumber As System.Int32, StopLoss As System.Double, TakeProfit As System.Double) As System.Boolean

	' Wraps calls to the CloseTradeSignal method.
	Function CloseTradeSignal(Username As System.String, AccountNumber As System.Int32, Ticket As System.Int32, ClosePrice As System.Double, Message As System.String) As System.Boolean

	' Wraps calls to the RemoveFriend method.
	Sub RemoveFriend(Username As System.String, FriendEmail As System.String)

	' Wraps calls to the GetPendingPeers method.
	Function GetPendingPeers(Username As System.String) As GARRATOR.P2P.Server.PeerUser()

	' Wraps calls to the SendMessage method.
	Sub SendMessage(Username As System.String, Message As System.String, ToUsername As System.String)

	' Wraps calls to the SendBroadcast method.
	Sub SendBroadcast(Username As System.String, Message As System.String)

	' Wraps calls to the SendEmail method.
	Sub SendEmail(Username As System.String, ToAddress As System.String, Subject As System.String, Body As System.String)

	' Wraps calls to the GenerateLicense method.
	Function GenerateLicense(HardwareID As System.String, Username As System.String, IsLicenseUpgrade As System.Boolean) As GARRATOR.P2P.Server.ActivationReceipt

	' Wraps calls to the IsUpdateAvailable method.
	Sub IsUpdateAvailable(Username As System.String, Version As System.String)

	' Wraps calls to the Touch method.
	Sub Touch(Username As System.String)

	' Wraps calls to the AccountConnected method.
	Function AccountConnected(BrokerName As System.String, AccountNumber As System.String, IsDemo As System.Boolean) As GARRATOR.P2P.Server.AccountConnectedResult

	' Wraps calls to the ReportLogFile method.
	Sub ReportLogFile(CreationDateTime As System.DateTime, Message As System.String, Version As System.String)

	' Wraps calls to the GetBrokerLogo method.
	Function GetBrokerLogo(Username As System.String, BrokerName As System.String) As GARRATOR.P2P.Server.BrandedConsole

	''' <summary>
	''' AdNumber is declared as a String, so callers pass it as text.
	''' </summary>
	Sub AdvertisementTracker(UserName as System.String, AdNumber as System.String)

End Interface
''' <summary>
''' Asynchronous twin of IMYFX_P2PService. Each BeginX takes the same arguments plus a callback and
''' user state, and returns the handle that EndX needs.
''' </summary>
Public Interface IMYFX_P2PService_Async
	Inherits RemObjects.SDK.IROService_Async


	' Wraps calls to the SendTradeSignal method.
	Function BeginSendTradeSignal(FromUserName As System.String,[Order] As GARRATOR.P2P.Server.Ticket,Manager As GARRATOR.P2P.Server.TradeManager,AccountNumber As System.Int32,Broker As System.String,Notes As System.String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	''' <summary>
	''' Returns the Boolean result of SendTradeSignal, waiting for the call to finish if it has not
	''' yet.
	''' </summary>
	Function EndSendTradeSignal(__AsyncResult As System.IAsyncResult) As System.Boolean

	' Wraps calls to the SignalFollow method.
	Function BeginSignalFollow(Username As System.String,P2PSignalID As System.Int32,Ticket As System.Int32,OpenPrice As System.Decimal,BrokerName As System.String,AccountNumber As System.Int32, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	''' <summary>
	''' Returns nothing, but call it anyway to complete the call and observe any error.
	''' </summary>
	Sub EndSignalFollow(__AsyncResult As System.IAsyncResult)

	' Wraps calls to the AcceptFriend method.
	Function BeginAcceptFriend(UserPeerID As System.Int32,Username As System.String,Result As System.Int32, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	''' <summary>
	''' Result is an Int32 sent to the server, so nothing comes back here.
	''' </summary>
	Sub EndAcceptFriend(__AsyncResult As System.IAsyncResult)

	' Wraps calls to the RequestPeer method.
	Function BeginRequestPeer(Username As System.String,PeerEmailAddress As System.String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	''' <summary>
	''' Returns the Int32 result of RequestPeer.
	''' </summary>
	Function EndRequestPeer(__AsyncResult As System.IAsyncResult) As System.Int32

	' Wraps calls to the GetOnlinePeers method.
	Function BeginGetOnlinePeers(Username As System.String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	Function EndGetOnlinePeers(__AsyncResult As System.IAsyncResult) As GARRATOR.P2P.Server.PeerUser()

	' Wraps calls to the GetOfflinePeers method.
	Function BeginGetOfflinePeers(Username As System.String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	Function EndGetOfflinePeers(__AsyncResult As System.IAsyncResult) As GARRATOR.P2P.Server.PeerUser()

	' Wraps calls to the TradeModificationSignal method.
	Function BeginTradeModificationSignal(Username As System.String,AccountNumber As System.Int32,TicketNumber As System.Int32,StopLoss As System.Double,TakeProfit As System.Double, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	''' <summary>
	''' StopLoss and TakeProfit are Double here while SignalFollow's OpenPrice is Decimal, so
	''' convert explicitly when moving prices between them.
	''' </summary>
	Function EndTradeModificationSignal(__AsyncResult As System.IAsyncResult) As System.Boolean

	' Wraps calls to the CloseTradeSignal method.
	Function BeginCloseTradeSignal(Username As System.String,AccountNumber As System.Int32,Ticket As System.Int32,ClosePrice As System.Double,Message As System.String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	''' <summary>
	''' ClosePrice is a Double and Ticket an Int32, as declared on the sync method.
	''' </summary>
	Function EndCloseTradeSignal(__AsyncResult As System.IAsyncResult) As System.Boolean

	' Wraps calls to the RemoveFriend method.
	Function BeginRemoveFriend(Username As System.String,FriendEmail As System.String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	Sub EndRemoveFriend(__AsyncResult As System.IAsyncResult)

	' Wraps calls to the GetPendingPeers method.
	Function BeginGetPendingPeers(Username As System.String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	''' <summary>
	''' Online, offline and pending peers come from three separate calls, so a full list needs all
	''' three.
	''' </summary>
	Function EndGetPendingPeers(__AsyncResult As System.IAsyncResult) As GARRATOR.P2P.Server.PeerUser()

	' Wraps calls to the SendMessage method.
	Function BeginSendMessage(Username As System.String,Message As System.String,ToUsername As System.String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	Sub EndSendMessage(__AsyncResult As System.IAsyncResult)

	' Wraps calls to the SendBroadcast method.
	Function BeginSendBroadcast(Username As System.String,Message As System.String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	Sub EndSendBroadcast(__AsyncResult As System.IAsyncResult)

	' Wraps calls to the SendEmail method.
	Function BeginSendEmail(Username As System.String,ToAddress As System.String,Subject As System.String,Body As System.String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	Sub EndSendEmail(__AsyncResult As System.IAsyncResult)

	' Wraps calls to the GenerateLicense method.
	Function BeginGenerateLicense(HardwareID As System.String,Username As System.String,IsLicenseUpgrade As System.Boolean, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	''' <summary>
	''' HardwareID is passed as a String here and the result is an ActivationReceipt.
	''' </summary>
	Function EndGenerateLicense(__AsyncResult As System.IAsyncResult) As GARRATOR.P2P.Server.ActivationReceipt

	' Wraps calls to the IsUpdateAvailable method.
	Function BeginIsUpdateAvailable(Username As System.String,Version As System.String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	''' <summary>
	''' IsUpdateAvailable is a Sub, so End returns no answer despite the name.
	''' </summary>
	Sub EndIsUpdateAvailable(__AsyncResult As System.IAsyncResult)

	' Wraps calls to the Touch method.
	Function BeginTouch(Username As System.String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	''' <summary>
	''' Touch sends only the user name and returns nothing.
	''' </summary>
	Sub EndTouch(__AsyncResult As System.IAsyncResult)

	' Wraps calls to the AccountConnected method.
	Function BeginAccountConnected(BrokerName As System.String,AccountNumber As System.String,IsDemo As System.Boolean, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	''' <summary>
	''' AccountNumber is a String here, while most other calls take an Int32.
	''' </summary>
	Function EndAccountConnected(__AsyncResult As System.IAsyncResult) As GARRATOR.P2P.Server.AccountConnectedResult

	' Wraps calls to the ReportLogFile method.
	Function BeginReportLogFile(CreationDateTime As System.DateTime,Message As System.String,Version As System.String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	''' <summary>
	''' ReportLogFile sends no user name, only the creation time, message and version.
	''' </summary>
	Sub EndReportLogFile(__AsyncResult As System.IAsyncResult)

	' Wraps calls to the GetBrokerLogo method.
	Function BeginGetBrokerLogo(Username As System.String,BrokerName As System.String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	''' <summary>
	''' Returns a BrandedConsole for the given broker name.
	''' </summary>
	Function EndGetBrokerLogo(__AsyncResult As System.IAsyncResult) As GARRATOR.P2P.Server.BrandedConsole

	''' <summary>
	''' Begin and End pair for AdvertisementTracker, which returns nothing.
	''' </summary>
	Function BeginAdvertisementTracker(UserName as System.String, AdNumber as System.String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	Sub EndAdvertisementTracker(__AsyncResult As System.IAsyncResult)


End Interface
End Namespace
