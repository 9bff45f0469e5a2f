' Defines the publication service contract for the RemObjects SDK, through which a client pushes
' account figures, open trades and closed trades to the server. The synchronous interface has
' three Subs that return nothing. The asynchronous interface mirrors each one as a Begin/End pair,
' where End only completes the call.
Imports RemObjects.SDK


Namespace GARRATOR.P2P.Server


''' <summary>
''' Account numbers are Int64 for snapshots but Double for trade and closed-trade publications.
''' Tickets carries a whole batch of tickets in one call.
''' </summary>
Public Interface IP2P_PublicationService
	Inherits RemObjects.SDK.IROService


	' Wraps calls to the PublishAccountSnapshot method.
	Sub PublishAccountSnapshot(Username As System.String, Balance As System.Double, Equity As System.Double, Margin As System.Double, FreeMargin As System.Double, FloatingPL As System.Double, AccountNumber As System.Int64, BrokerName As System.String, NumberOpenPositions As System.Int64, AccountFloatingPercent As System.Double, AccountRiskPercent As System.Double, AccountType As System.String, Currency As System.String)

	' Wraps calls to the PublishTrade method.
	Sub PublishTrade(Username As System.String, AccountNumber As System.Double, BrokerName As System.String, Tickets() As GARRATOR.P2P.Server.Ticket)

	' Wraps calls to the PublishClosedTrade method.
	Sub PublishClosedTrade(Username As System.String, AccountNumber As System.Double, BrokerName As System.String, Tickets() As GARRATOR.P2P.Server.Ticket)

End Interface
''' <summary>
''' Each Begin method takes the same arguments as its synchronous twin plus a callback and caller
''' state, and returns the handle its End method needs.
''' </summary>
Public Interface IP2P_PublicationService_Async
	Inherits RemObjects.SDK.IROService_Async


	' Wraps calls to the PublishAccountSnapshot method.
	Function BeginPublishAccountSnapshot(Username As System.String,Balance As System.Double,Equity As System.Double,Margin As System.Double,FreeMargin As System.Double,FloatingPL As System.Double,AccountNumber As System.Int64,BrokerName As System.String,NumberOpenPositions As System.Int64,AccountFloatingPercent As System.Double,AccountRiskPercent As System.Double,AccountType As System.String,Currency As System.String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	''' <summary>
	''' Takes the handle from BeginPublishAccountSnapshot to finish that call; no value comes back.
	''' </summary>
	Sub EndPublishAccountSnapshot(__AsyncResult As System.IAsyncResult)

	' Wraps calls to the PublishTrade method.
	Function BeginPublishTrade(Username As System.String,AccountNumber As System.Double,BrokerName As System.String,Tickets() As GARRATOR.P2P.Server.Ticket, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	Sub EndPublishTrade(__AsyncResult As System.IAsyncResult)

	' Wraps calls to the PublishClosedTrade method.
	Function BeginPublishClosedTrade(Username As System.String,AccountNumber As System.Double,BrokerName As System.String,Tickets() As GARRATOR.P2P.Server.Ticket, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	Sub EndPublishClosedTrade(__AsyncResult As System.IAsyncResult)

End Interface
End Namespace
