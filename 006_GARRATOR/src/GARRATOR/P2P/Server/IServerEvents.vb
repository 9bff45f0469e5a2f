' Declares the events the server can push to a client through the RemObjects SDK event sink named
' ServerEvents. They cover trade signals, ticket closure, messages, buddy and friend updates,
' advertising and news. The attribute names ServerEvents_EventSinkInvoker as the invoker class for
' this sink.
Imports RemObjects.SDK

Namespace GARRATOR.P2P.Server


	<EventSink(Name:="ServerEvents", InvokerClass:=GetType(ServerEvents_EventSinkInvoker))> _
	Public Interface IServerEvents
		Inherits RemObjects.SDK.IROEventSink


		Sub ReceiptTradeSignal(UserTradeID As System.Int64, Status As System.Int64)

		Sub NewTradeSignal(P2PSignalID As System.Int32, [Order] As GARRATOR.P2P.Server.Ticket, Manager As GARRATOR.P2P.Server.TradeManager, SignalMode As System.Int32, AccountRisk As System.Decimal, ReceiveTradeMode As System.Int32)

		Sub NewMessage(MeesageTypeID As System.Int64, Title As System.String, Message As System.String)

		Sub CloseTicket(AccountNumber As System.Int32, TicketNumber As System.Int32)

		''' <summary>
		''' Takes an Int64 account number, whereas CloseTicket takes an Int32.
		''' </summary>
		Sub CloseAllTickets(AccountNumber As System.Int64)

		Sub BuddyStatusChange()

		Sub FriendRequest(Username As System.String, FriendEmail As System.String, Message As System.String, UserPeerID As System.Int32)

		Sub BuddyStatusChanged(NickName As System.String, Status As System.Int32)

		Sub AdvertisingChanged(AdvertisingData As GARRATOR.P2P.Server.AdvertisingPacket)

		Sub NewsAlert(DataPacket As GARRATOR.P2P.Server.NewsAlert)

	End Interface

End Namespace
