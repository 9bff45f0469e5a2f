Imports GARRATOR.Base
Imports GARRATOR.P2P.Server

''' <summary>Sends an opened trade to the P2P server as a trade signal for the user's friends.</summary>
Public Class clsSignalSender

    Private ReadOnly _trade As Trade
    Private ReadOnly _serverProxy As GARRATOR_P2PService_AsyncProxy

    Public Sub New(ByVal SignalTrade As Trade, ByVal Server As GARRATOR_P2PService_AsyncProxy)
        _trade = SignalTrade
        _serverProxy = Server
    End Sub

    ''' <summary>Socket and channel failures are dropped, as for the other signal senders.</summary>
    Public Sub SendSignal()
        Dim order As New Ticket With {.TicketNumber = _trade.Ticket, .Symbol = _trade.Symbol, .OpenPrice = _trade.OrderOpenPrice,
            .SLPrice = _trade.OrderStopLoss, .TPPrice = _trade.OrderTakeProfit, .Magic = _trade.MagicNumber, .Comment = _trade.OrderComment,
            .LotSize = _trade.LotSize, .OrderType = CType(_trade.Direction, enTradeType), .SLPips = _trade.StopInPips, .TPPips = _trade.TargetInPips,
            .AccountRiskPercent = _trade.AccountRiskPercentDouble * 100, .IsOpen = True}
        Dim manager As New GARRATOR.P2P.Server.TradeManager With {.Name = If(_trade.Manager Is Nothing, "", _trade.Manager.ProfileName)}
        Try
            _serverProxy.BeginSendTradeSignal(Settings.Instance.Username, order, manager, _trade.AccountNumber, _trade.BrokerName, _trade.OrderComment, Nothing, Nothing)
        Catch ex As Net.Sockets.SocketException
        Catch ex As RemObjects.SDK.SuperChannelException
        End Try
    End Sub

End Class

''' <summary>Sends a new stop loss of a signalled trade to the P2P server (take profit 0: unchanged).</summary>
Public Class clsTradeModifySender

    Private ReadOnly _serverProxy As GARRATOR_P2PService_AsyncProxy
    Private ReadOnly _accountNumber As Integer
    Private ReadOnly _ticket As Integer
    Private ReadOnly _stopLoss As Double
    Private ReadOnly _symbol As String

    Public Sub New(ByVal Server As GARRATOR_P2PService_AsyncProxy, ByVal AccountNumber As Integer, ByVal Ticket As Integer, ByVal StopLoss As Double, ByVal Symbol As String)
        _serverProxy = Server
        _accountNumber = AccountNumber
        _ticket = Ticket
        _stopLoss = StopLoss
        _symbol = Symbol
    End Sub

    Public Sub ModifySignal()
        Try
            _serverProxy.BeginTradeModificationSignal(Settings.Instance.Username, _accountNumber, _ticket, _stopLoss, 0, Nothing, Nothing)
        Catch ex As Net.Sockets.SocketException
        Catch ex As RemObjects.SDK.SuperChannelException
        End Try
    End Sub

End Class
