' Captures trading account figures and a list of open trades when constructed, then sends them to
' a publication service in two asynchronous calls. The constructor checks a license before storing
' anything. Publish first sends account-level totals with only the count of open positions. It
' then turns each non-null Trade into a Ticket and sends that array, tagged with the username,
' account number and broker. Socket and channel failures from these calls are swallowed, and the
' Message and Channel constructor arguments are never stored.
Imports System.ComponentModel
Imports GARRATOR.P2P.Server
Imports GARRATOR.Base

Namespace GARRATOR.P2P
''' <summary>
''' LicenseManager.Validate in the constructor uses this provider, so a denied license throws before
''' an instance exists.
''' </summary>
<LicenseProvider(GetType(Global.GARRATOR.cLicenses.clsFXAccountsLicenseProvider))> _
Public Class clsAccountPublisher
    ''' <summary>
    ''' Proxy supplied by the caller; both publish calls go through it.
    ''' </summary>
    Private m_Server As P2P_PublicationService_AsyncProxy

    Private m_AccountBalance As Double
    Private m_AccountEquity As Double
    Private m_Margin As Double
    Private m_FreeMargin As Double
    Private m_Profit As Double
    ''' <summary>
    ''' Kept as a Double; Publish converts it with CLng for the snapshot but passes the Double
    ''' unchanged to BeginPublishTrade.
    ''' </summary>
    Private m_AccountNumber As Double
    Private m_BrokerName As String
    ''' <summary>
    ''' Holds the caller's list reference rather than a copy, so items added or removed before
    ''' Publish runs are what gets sent.
    ''' </summary>
    Private m_OpenPositions As BindingList(Of Trade)
    Private m_FloatingAccountPercent As Double
    Private m_TotalRisk As Double
    Private m_AccountType As String
    Private m_Currency As String

    Public Sub New(Server As P2P_PublicationService_AsyncProxy, _
                   Message As RemObjects.SDK.Message, _
                   Channel As RemObjects.SDK.SuperTcpClientChannel, _
                   AccountBalance As Double, _
                   AccountEquity As Double, _
                   Margin As Double, _
                   FreeMargin As Double, _
                   Profit As Double, _
                   AccountNumber As Double, _
                   BrokerName As String, _
                   OpenPositions As BindingList(Of Trade), _
                   FloatingAccountPercent As Double, _
                   TotalRisk As Double, _
                   AccountType As String, _
                   Currency As String)

        ' Runs before any field is assigned, so a failed validation leaves nothing
        ' half-initialised.
        LicenseManager.Validate(GetType(clsAccountPublisher))

        m_Server = Server

        m_AccountBalance = AccountBalance
        m_AccountEquity = AccountEquity
        m_Margin = Margin
        m_FreeMargin = FreeMargin
        m_Profit = Profit
        m_AccountNumber = AccountNumber
        m_BrokerName = BrokerName
        m_OpenPositions = OpenPositions
        m_FloatingAccountPercent = FloatingAccountPercent
        m_TotalRisk = TotalRisk
        m_AccountType = AccountType
        m_Currency = Currency
    End Sub

    Public Sub Publish()

        ' Only SocketException and SuperChannelException are caught and discarded; anything else
        ' propagates, such as a NullReferenceException when OpenPositions is Nothing.
        Try
            ' The Nothing callback and state mean the call starts and returns without anyone
            ' observing its result.
            m_Server.BeginPublishAccountSnapshot(Settings.Instance.Username, _
                                                 m_AccountBalance, _
                                                 m_AccountEquity, _
                                                 m_Margin, _
                                                 m_FreeMargin, _
                                                 m_Profit, _
                                                 CLng(m_AccountNumber), _
                                                 m_BrokerName, _
                                                 m_OpenPositions.Count, _
                                                 m_FloatingAccountPercent, _
                                                 m_TotalRisk, _
                                                 m_AccountType, _
                                                 m_Currency, _
                                                 Nothing, _
                                                 Nothing)

            ' An upper bound of Count - 1 sizes the array to Count elements, so zero positions
            ' give an empty array and an empty ticket list.
            Dim trades(m_OpenPositions.Count - 1) As Trade
            m_OpenPositions.CopyTo(trades, 0)

            ' Sized for every trade, but null trades are skipped without advancing i, so trailing
            ' slots stay Nothing; three trades with one null give two tickets and a Nothing at
            ' index 2.
            Dim tickets(trades.Count - 1) As Ticket
            Dim i As Integer = 0
            For Each t As Trade In trades
                If t IsNot Nothing Then
                    tickets(i) = New Ticket()
                    With tickets(i)
                        .Symbol = t.Symbol
                        .TicketNumber = t.Ticket
                        .AccountRiskPercent = t.AccountRiskPercentDouble
                        .Comment = t.OrderComment
                        .CurrentPrice = t.CurrentPrice
                        .IsOpen = Not t.IsClosed
                        .LotSize = t.LotSize
                        .Magic = t.MagicNumber
                        .OpenDateTime = t.OpenedDateTime
                        .OpenPrice = t.OrderOpenPrice
                        .Profit = t.OrderProfit
                        .PipsProfit = t.Pips
                        ' CInt rounds a fractional value to the nearest whole number, with halves
                        ' going to the even neighbour.
                        .OpenedMinsAgo = CInt(t.MinutesOpen)
                        .TPPips = t.TargetInPips
                        .SLPips = t.StopInPips
                        ' Each direction maps to the same-named ticket type; any other value
                        ' leaves OrderType at the Ticket's default.
                        Select Case t.Direction
                            Case TradeDirection.Buy
                                .OrderType = enTradeType.Buy
                            Case TradeDirection.Sell
                                .OrderType = enTradeType.Sell
                            Case TradeDirection.BuyLimit
                                .OrderType = enTradeType.BuyLimit
                            Case TradeDirection.SellLimit
                                .OrderType = enTradeType.SellLimit
                            Case TradeDirection.BuyStop
                                .OrderType = enTradeType.BuyStop
                            Case TradeDirection.SellStop
                                .OrderType = enTradeType.SellStop
                        End Select
                        .SLPips = t.StopInPips
                        .TPPips = t.TargetInPips
                        .SLPrice = t.OrderStopLoss
                        .TPPrice = t.OrderTakeProfit
                    End With
                    i += 1
                End If
            Next

            ' Nothing here waits for the snapshot call to finish before this call is started.
            m_Server.BeginPublishTrade(Settings.Instance.Username, _
                                       m_AccountNumber, _
                                       m_BrokerName, _
                                       tickets, _
                                       Nothing, _
                                       Nothing)

        Catch sktex As System.Net.Sockets.SocketException

        Catch srex As RemObjects.SDK.SuperChannelException

        End Try

    End Sub

End Class
End Namespace
