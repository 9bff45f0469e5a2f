Imports GARRATOR.Base
Imports GARRATOR.Base.TradeActions
Imports lg = GARRATOR.Console.My.Resources


Partial Public Class frmMain
    Inherits Telerik.WinControls.UI.RadForm
    Implements GARRATOR.P2P.Server.IServerEvents

#Region "P2P Server Event Handlers"

    ''' <summary>
    ''' Forwards the server's status change straight to UpdateTreeUserStatus; any exception is
    ''' reported with the username as context and is not passed back to the P2P server.
    ''' </summary>
    Public Sub BuddyStatusChanged(Username As String, Status As Integer) Implements GARRATOR.P2P.Server.IServerEvents.BuddyStatusChanged
        Try
            UpdateTreeUserStatus(Username, Status)
        Catch ex As Exception
            ExceptionManager.Instance.Notify(ex, "", "Buddy status changed: " & Username)
        End Try
    End Sub

    ''' <summary>
    ''' Auto trading must be on; then SignalMode 1 only announces the signal, and SignalMode 2 acts
    ''' on ReceiveTradeMode: 3 opens the order, 2 asks the user in a window, 1 announces it. Any
    ''' other SignalMode or ReceiveTradeMode value does nothing.
    ''' </summary>
    Public Sub NewTradeSignal(P2PSignalID As Integer, Order As GARRATOR.P2P.Server.Ticket, Manager As GARRATOR.P2P.Server.TradeManager, SignalMode As Integer, AccountRisk As Decimal, ReceiveTradeMode As Integer) Implements GARRATOR.P2P.Server.IServerEvents.NewTradeSignal
        ' Starts empty so the catch block can always add it to the report, even when the failure
        ' comes before a message is built.
        Dim LogMessage As String = String.Empty
        Dim LogText As String
        Dim frmP2PNewTrade As frmP2PNewTrade
        Dim NewOrder As GARRATOR.Base.Order


        Try

            ' Calls from a non-UI thread are re-run on the UI thread with the same arguments, in
            ' parameter order; Invoke blocks, so the server's calling thread waits until the
            ' signal has been handled.
            If InvokeRequired Then
                Dim d As New NewTradeSignal_Delegate(AddressOf NewTradeSignal)
                Me.Invoke(d, (New Object() {P2PSignalID, Order, Manager, SignalMode, AccountRisk, ReceiveTradeMode}))
            Else

                ' With auto trading off the signal is dropped without a log entry.
                If Settings.Instance.AutoTradingEnabled = True Then

                    If SignalMode = 1 Then

                        ' A short 5-second balloon; the user-notify path under ReceiveTradeMode 1
                        ' keeps its balloon up for 60 seconds.
                        nfiGARRATOR.ShowBalloonTip(5000, "P2P Trade Signal", Order.Comment & " Type: " & Order.OrderType.ToString & " Symbol: " & Order.Symbol & " TP: " & CStr(Order.TPPips), ToolTipIcon.Info)

                        ' Time first, then type, symbol, comment and TP in pips, so the broadcast
                        ' list reads chronologically by line.
                        LogMessage = String.Format(DateTime.Now.ToShortTimeString & " " & Order.OrderType.ToString & " " & Order.Symbol & " " & Order.Comment & " " & CStr(Order.TPPips))
                        Log.Instance.LogMessage(LogItemType.P2P, LogMessage)
                        ' Inserted at index 0 so the newest signal is on top; NewMessage appends
                        ' plain messages at the end instead.
                        lstBroadcastMessages.Items.Insert(0, LogMessage)

                    ElseIf SignalMode = 2 Then

                        Select Case ReceiveTradeMode
                            Case 3
                                NewOrder = New GARRATOR.Base.Order

                                With NewOrder
                                    .P2PSignalID = P2PSignalID

                                    ' Maps each P2P trade type to its MetaTrader operation; a type
                                    ' not listed leaves TradeType at the Order's default.
                                    Select Case Order.OrderType
                                        Case GARRATOR.P2P.Server.enTradeType.Buy
                                            .TradeType = MetaTraderApi.Op.BUY
                                        Case GARRATOR.P2P.Server.enTradeType.Sell
                                            .TradeType = MetaTraderApi.Op.SELL
                                        Case GARRATOR.P2P.Server.enTradeType.BuyLimit
                                            .TradeType = MetaTraderApi.Op.BUYLIMIT
                                        Case GARRATOR.P2P.Server.enTradeType.SellLimit
                                            .TradeType = MetaTraderApi.Op.SELLLIMIT
                                        Case GARRATOR.P2P.Server.enTradeType.BuyStop
                                            .TradeType = MetaTraderApi.Op.BUYSTOP
                                        Case GARRATOR.P2P.Server.enTradeType.SellStop
                                            .TradeType = MetaTraderApi.Op.SELLSTOP
                                    End Select

                                    .Symbol = Order.Symbol
                                    ' AccountRisk is a percent, so 2 becomes 0.02; CInt rounds
                                    ' SLPips to a whole number before sizing.
                                    .Lots = CalculatePositionSize(Order.Symbol, AccountRisk / 100, CInt(Order.SLPips))
                                    .OrderComment = Order.Comment
                                    ' A magic number too large for Integer throws an overflow,
                                    ' which lands in the catch and opens nothing.
                                    .MagicNumber = CInt(Order.Magic)
                                    .SLPrice = Order.SLPrice
                                    .TPPrice = Order.TPPrice
                                End With

                                ' The session opens it and, once it is open, reports the followed signal
                                ' (SignalTradeFollowed). Without a lot size (no stop loss to size the risk
                                ' on) nothing opens.
                                If NewOrder.Lots > 0 Then
                                    RootManager.Instance.DataManager.OpenOrder(NewOrder)
                                Else
                                    Log.Instance.LogMessage(LogItemType.P2P, String.Format("P2P signal {0} ({1}) not opened: no lot size follows from its stop loss", P2PSignalID, Order.Symbol))
                                End If

                            Case 2
                                ' The window is shown non-modally, so Show returns at once and the
                                ' log line below is written before the user decides;
                                ' frmP2PNewTrade_Closing handles its closing.
                                frmP2PNewTrade = New frmP2PNewTrade
                                AddHandler frmP2PNewTrade.FormClosing, AddressOf frmP2PNewTrade_Closing

                                With frmP2PNewTrade
                                    .P2PSignalID = P2PSignalID
                                    .Symbol = Order.Symbol
                                    .Ticket = CInt(Order.TicketNumber)
                                    .SL = CInt(Order.SLPips)
                                    .TPPrice = Order.TPPrice
                                    .SLPrice = Order.SLPrice
                                    .TP = CInt(Order.TPPips)
                                    .AccountRisk = AccountRisk
                                    ' Sized the same way as the automatic path, so the window
                                    ' opens with the lot size that path would have used.
                                    .Lots = CalculatePositionSize(Order.Symbol, AccountRisk / 100, CInt(Order.SLPips))
                                    ' The trade type goes to the window as the enum name text, not
                                    ' as a MetaTrader operation.
                                    .TradeType = Order.OrderType.ToString
                                    .Comment = Order.Comment
                                    .Show()
                                End With

                                LogText = String.Format("P2P trade window opened for {0} ({1} lots)", Order.Symbol, frmP2PNewTrade.Lots)
                                Log.Instance.LogMessage(LogItemType.Info, LogText)

                            Case 1
                                nfiGARRATOR.ShowBalloonTip(60000, "P2P Trade Signal", Order.Comment & " Type: " & Order.OrderType.ToString & " Symbol: " & Order.Symbol & " TP: " & CStr(Order.TPPips), ToolTipIcon.Info)

                                LogMessage = String.Format(DateTime.Now.ToShortTimeString & " " & Order.OrderType.ToString & " " & Order.Symbol & " " & Order.Comment & " " & CStr(Order.TPPips))
                                Log.Instance.LogMessage(LogItemType.P2P, LogMessage)
                                lstBroadcastMessages.Items.Insert(0, LogMessage)
                        End Select
                    End If
                End If

            End If


        Catch ex As Exception
            ' LogMessage is only filled on the announce paths, so for an automatic or windowed
            ' signal the report carries an empty message.
            ExceptionManager.Instance.Notify(ex, "NewTradeSignal raised from P2P Server", _
                               "Log message: " & LogMessage & " SignalMode: " & SignalMode)

        End Try

    End Sub

    ''' <summary>
    ''' Lots = balance × risk ÷ stop pips × 0.1 ÷ tick value, left to right; e.g. 10000 × 0.02 =
    ''' 200, ÷ 50 = 4, × 0.1 = 0.4, ÷ tick value 1 = 0.4 lots. On any exception the function falls
    ''' through and returns 0, which the automatic path treats as "do not open".
    ''' </summary>
    Private Function CalculatePositionSize(ByVal Symbol As String, ByVal riskPercent As Double, ByVal stopInPips As Double) As Double
        Try

            Dim acc As Double = RootManager.Instance.DataManager.MetaTrader.AccountBalance()
            Dim margin As Double = RootManager.Instance.DataManager.MetaTrader.MarketInfo(Symbol, MetaTraderApi.InfoMode.TICKVALUE)
            Dim psize As Double = (acc * riskPercent) / stopInPips * 0.1 / margin
            ' A stop loss (or tick value) of 0 sizes nothing: 0 lots rather than an infinite size.
            If Double.IsInfinity(psize) OrElse Double.IsNaN(psize) Then Return 0

            ' Only lot steps of exactly 0.1 or 0.01 round the size, to one or two decimals with
            ' Math.Round's default to-even rounding; any other step returns it unrounded.
            Dim point As Double = RootManager.Instance.DataManager.MetaTrader.MarketInfo(Symbol, MetaTraderApi.InfoMode.LOTSTEP)
            If point = 0.1 Then
                psize = Math.Round(psize, 1)
            ElseIf point = 0.01 Then
                psize = Math.Round(psize, 2)
            End If

            Return psize

        Catch ex As GARRATOR.Base.MT4DisconnectedException
            Log.Instance.LogMessage(LogItemType.Error, "Cannot calculate position size for P2P order as MT4 is disconnected. A SYSTEM LOGOUT should be in the event log")
        Catch ex As Exception
            ExceptionManager.Instance.Notify(ex)
        End Try
    End Function

    ''' <summary>
    ''' Closing is not done here: one action covering the open trades is queued for
    ''' TradeActionsManager to carry out.
    ''' </summary>
    Public Sub CloseAllTickets(AccountNumber As Long) Implements GARRATOR.P2P.Server.IServerEvents.CloseAllTickets
        Try
            ' Like CloseTicket: only with auto trading on and for the connected account.
            If Settings.Instance.AutoTradingEnabled AndAlso AccountNumber = CurrentAccountNumber Then
                Dim dm As DataManager = RootManager.Instance.DataManager
                ' The action gets the DataManager's OpenTrades collection as it stands when the
                ' request is queued.
                TradeActionsManager.Instance.Enqueue(New GARRATOR.Base.TradeActions.CloseAllTradeAction(dm.MetaTrader, dm.OpenTrades))
            End If

        Catch ex As Exception
            ExceptionManager.Instance.Notify(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Has no Try block, so an exception while searching or queuing reaches the P2P server caller.
    ''' </summary>
    Public Sub CloseTicket(AccountNumber As Integer, TicketNumber As Integer) Implements GARRATOR.P2P.Server.IServerEvents.CloseTicket
        Dim p2pTrade As Trade = Nothing
        Dim Den As GARRATOR.Base.DataManager

        If Settings.Instance.AutoTradingEnabled Then

            If AccountNumber = CurrentAccountNumber Then

                Den = RootManager.Instance.DataManager

                'get trade based on ticket number
                For Each DT As Trade In Den.OpenTrades

                    If DT.Ticket = TicketNumber Then
                        p2pTrade = DT
                        Exit For
                    End If

                Next

                If Not p2pTrade Is Nothing Then
                    ' Queued like CloseAllTickets rather than closed on this thread.
                    TradeActionsManager.Instance.Enqueue(New GARRATOR.Base.TradeActions.CloseTradeAction(Den.MetaTrader, p2pTrade))
                End If

                Den = Nothing
            End If
        End If
    End Sub

    Public Sub NewMessage(MessageTypeID As Long, Title As String, Message As String) Implements GARRATOR.P2P.Server.IServerEvents.NewMessage
        ' Trial builds ignore server messages entirely, before any thread marshalling.
        If TRIAL = True Then
            Exit Sub
        End If

        Try
            ' Same UI-thread marshalling as NewTradeSignal; the blocking Invoke holds the server
            ' thread until the message is shown.
            If Me.InvokeRequired Then
                Dim d As New NewMessage_Delegate(AddressOf NewMessage)
                Me.Invoke(d, (New Object() {MessageTypeID, Title, Message}))
            Else
                nfiGARRATOR.ShowBalloonTip(5000, Title, Message, ToolTipIcon.Info)
                Log.Instance.LogMessage(LogItemType.P2P, Message & " - " & Title & ".")
                ' Title and message are written in the same "message - title." form to the log and
                ' the broadcast list.
                lstBroadcastMessages.Items.Add(Message & " - " & Title & ".")
            End If
        Catch ex As Exception
            ExceptionManager.Instance.Notify(ex)
        End Try
    End Sub

#End Region

End Class
