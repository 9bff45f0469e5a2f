' Dispatches incoming server event messages to the client's registered handlers. The constructor
' maps each event name to a shared Invoke_ method, and the event sink machinery calls that method
' with the handler list and the received message. Each method reads the event's parameters from
' the message by name. It then casts every handler to IServerEvents and calls the matching method
' with the same values, in index order. Methods that read complex objects track them in an
' ObjectDisposer and release them in a Finally block once every handler has run.
Option Strict On
Imports System
Imports RemObjects.SDK
Imports RemObjects.SDK.Server
Imports GARRATOR.Base

Namespace GARRATOR.P2P.Server

  ''' <summary>
  ''' EventSink Server Invoker.
  ''' </summary>
  Public Class ServerEvents_EventSinkInvoker
    Inherits RemObjects.SDK.EventSinkInvoker

    ''' <summary>
    ''' Ten event names are registered, each with exactly one shared method; the string key is the
    ''' name looked up when a message arrives, so it must match the event name carried by the
    ''' message.
    ''' </summary>
    Public Sub New()
      Me.AddDelegate("ReceiptTradeSignal", AddressOf Invoke_ReceiptTradeSignal)
      Me.AddDelegate("NewTradeSignal", AddressOf Invoke_NewTradeSignal)
      Me.AddDelegate("NewMessage", AddressOf Invoke_NewMessage)
      Me.AddDelegate("CloseTicket", AddressOf Invoke_CloseTicket)
      Me.AddDelegate("CloseAllTickets", AddressOf Invoke_CloseAllTickets)
      Me.AddDelegate("BuddyStatusChange", AddressOf Invoke_BuddyStatusChange)
      Me.AddDelegate("FriendRequest", AddressOf Invoke_FriendRequest)
      Me.AddDelegate("BuddyStatusChanged", AddressOf Invoke_BuddyStatusChanged)
      Me.AddDelegate("AdvertisingChanged", AddressOf Invoke_AdvertisingChanged)
      Me.AddDelegate("NewsAlert", AddressOf Invoke_NewsAlert)
    End Sub

    ''' <summary>
    ''' Both Int64 values are read once and the same values go to every handler; with zero handlers
    ''' the loop body never runs, but the message is still read.
    ''' </summary>
    Public Shared Sub Invoke_ReceiptTradeSignal(__Handlers As IROEventSinkHandlers, __Message As IMessage)
      ' Read Parameters

      Dim UserTradeID As Int64 = __Message.ReadInt64("UserTradeID")
      Dim Status As Int64 = __Message.ReadInt64("Status")
      ' Call the method on all handlers
      For i As Int32 = 0 To __Handlers.Count - 1
        ' DirectCast throws InvalidCastException for a handler that does not implement
        ' IServerEvents, which ends the loop so that later handlers are not called.
        DirectCast(__Handlers(i), IServerEvents).ReceiptTradeSignal(UserTradeID, Status)
      Next

    End Sub

    Public Shared Sub Invoke_NewTradeSignal(__Handlers As IROEventSinkHandlers, __Message As IMessage)
      ' The capacity of 2 matches the two objects added below, oTicket and oTrader.
      Dim __Disposer As New ObjectDisposer(2)
      Try
        ' Read Parameters

        Dim P2PSignalID As Int32 = __Message.ReadInt32("P2PSignalID")
        ' Complex types are read through the general Read call with their type and
        ' StreamingFormat.Native, while the scalars use typed reads such as ReadInt32 and
        ' ReadDecimal.
        Dim oTicket As Ticket = DirectCast(__Message.Read("oTicket", GetType(Ticket), StreamingFormat.Native), Ticket)
        Dim oTrader As TradeManager = DirectCast(__Message.Read("oTrader", GetType(TradeManager), StreamingFormat.Native), TradeManager)
        Dim SignalMode As Int32 = __Message.ReadInt32("SignalMode")
        Dim AccountRisk As Decimal = __Message.ReadDecimal("AccountRisk")
        Dim ReceiveTradeMode As Int32 = __Message.ReadInt32("ReceiveTradeMode")
        __Disposer.Add(oTicket)
        __Disposer.Add(oTrader)
        ' Call the method on all handlers
        For i As Int32 = 0 To __Handlers.Count - 1
          DirectCast(__Handlers(i), IServerEvents).NewTradeSignal(P2PSignalID, oTicket, oTrader, SignalMode, AccountRisk, ReceiveTradeMode)
        Next

      Finally
        ' This runs even when a handler throws, so the ticket and trader are released after the
        ' last handler returns; a handler that keeps either object beyond its own call holds one
        ' already handed to the disposer.
        __Disposer.Dispose()
      End Try
    End Sub

    Public Shared Sub Invoke_NewMessage(__Handlers As IROEventSinkHandlers, __Message As IMessage)
      ' Read Parameters

      Dim MeesageTypeID As Int64 = __Message.ReadInt64("MeesageTypeID")
      ' ReadAnsiString's result is cast to String; MeesageTypeID is the key as read from the
      ' message and is passed on unchanged.
      Dim Command As String = DirectCast(__Message.ReadAnsiString("Command"), String)
      Dim MessageValue As String = DirectCast(__Message.ReadAnsiString("MessageValue"), String)
      ' Call the method on all handlers
      For i As Int32 = 0 To __Handlers.Count - 1
        DirectCast(__Handlers(i), IServerEvents).NewMessage(MeesageTypeID, Command, MessageValue)
      Next

    End Sub

    Public Shared Sub Invoke_CloseTicket(__Handlers As IROEventSinkHandlers, __Message As IMessage)
      ' Read Parameters

      Dim AccountNumber As Int32 = __Message.ReadInt32("AccountNumber")
      Dim TicketNumber As Int32 = __Message.ReadInt32("TicketNumber")
      ' Call the method on all handlers
      For i As Int32 = 0 To __Handlers.Count - 1
        DirectCast(__Handlers(i), IServerEvents).CloseTicket(AccountNumber, TicketNumber)
      Next

    End Sub

    ''' <summary>
    ''' AccountNumber is read as Int64 here, whereas Invoke_CloseTicket reads its AccountNumber as
    ''' Int32.
    ''' </summary>
    Public Shared Sub Invoke_CloseAllTickets(__Handlers As IROEventSinkHandlers, __Message As IMessage)
      ' Read Parameters

      Dim AccountNumber As Int64 = __Message.ReadInt64("AccountNumber")
      ' Call the method on all handlers
      For i As Int32 = 0 To __Handlers.Count - 1
        DirectCast(__Handlers(i), IServerEvents).CloseAllTickets(AccountNumber)
      Next

    End Sub

    ''' <summary>
    ''' No parameters are read, and the message argument is unused; it is kept so that this method
    ''' fits the same delegate shape as the others registered in the constructor.
    ''' </summary>
    Public Shared Sub Invoke_BuddyStatusChange(__Handlers As IROEventSinkHandlers, __Message As IMessage)
      ' Call the method on all handlers
      For i As Int32 = 0 To __Handlers.Count - 1
        DirectCast(__Handlers(i), IServerEvents).BuddyStatusChange()
      Next

    End Sub

    ''' <summary>
    ''' Three strings and then one Int32 are read, in the order FriendRequest takes them.
    ''' </summary>
    Public Shared Sub Invoke_FriendRequest(__Handlers As IROEventSinkHandlers, __Message As IMessage)
      ' Read Parameters

      Dim UserID As String = DirectCast(__Message.ReadAnsiString("UserID"), String)
      Dim UserName As String = DirectCast(__Message.ReadAnsiString("UserName"), String)
      Dim Status As String = DirectCast(__Message.ReadAnsiString("Status"), String)
      Dim UserPeerID As Int32 = __Message.ReadInt32("UserPeerID")
      ' Call the method on all handlers
      For i As Int32 = 0 To __Handlers.Count - 1
        DirectCast(__Handlers(i), IServerEvents).FriendRequest(UserID, UserName, Status, UserPeerID)
      Next

    End Sub

    Public Shared Sub Invoke_BuddyStatusChanged(__Handlers As IROEventSinkHandlers, __Message As IMessage)
      ' Read Parameters

      Dim ID As String = DirectCast(__Message.ReadAnsiString("ID"), String)
      Dim Status As Int32 = __Message.ReadInt32("Status")
      ' Call the method on all handlers
      For i As Int32 = 0 To __Handlers.Count - 1
        DirectCast(__Handlers(i), IServerEvents).BuddyStatusChanged(ID, Status)
      Next

    End Sub

    Public Shared Sub Invoke_AdvertisingChanged(__Handlers As IROEventSinkHandlers, __Message As IMessage)
      ' The capacity of 1 covers the single packet, which is released in the Finally once every
      ' handler has received it.
      Dim __Disposer As New ObjectDisposer(1)
      Try
        ' Read Parameters

        Dim oPacket As AdvertisingPacket = DirectCast(__Message.Read("oPacket", GetType(AdvertisingPacket), StreamingFormat.Native), AdvertisingPacket)
        __Disposer.Add(oPacket)
        ' Call the method on all handlers
        For i As Int32 = 0 To __Handlers.Count - 1
          DirectCast(__Handlers(i), IServerEvents).AdvertisingChanged(oPacket)
        Next

      Finally
        __Disposer.Dispose()
      End Try
    End Sub

    Public Shared Sub Invoke_NewsAlert(__Handlers As IROEventSinkHandlers, __Message As IMessage)
      ' The NewsAlert object is tracked the same way as the advertising packet: it is shared by
      ' all handlers and released only after the loop ends or a handler throws.
      Dim __Disposer As New ObjectDisposer(1)
      Try
        ' Read Parameters

        Dim oAlert As NewsAlert = DirectCast(__Message.Read("oAlert", GetType(NewsAlert), StreamingFormat.Native), NewsAlert)
        __Disposer.Add(oAlert)
        ' Call the method on all handlers
        For i As Int32 = 0 To __Handlers.Count - 1
          DirectCast(__Handlers(i), IServerEvents).NewsAlert(oAlert)
        Next

      Finally
        __Disposer.Dispose()
      End Try
    End Sub

  End Class

End Namespace
