' Keeps stop-loss and take-profit prices in step with their distances in points, fills the point
' and symbol combo boxes, and runs a one-second info timer for the form. A stop-loss price is
' turned back into points by numSL_ValueChanged. A chosen point count is turned into a price by
' NewTrade_NormalStop and NewTrade_NormalProfit, measured from bid or ask for market orders and
' from the pending price for pending ones. While NewTrade_NormalStop writes the price, _isWork is
' set, and numSL_ValueChanged returns early, so the two conversions don't feed each other. Load
' runs InitForm when needed and starts the timer, and FormClosing stops and disposes it.
Imports MetaTraderApi
Imports GARRATOR.Base
Imports Telerik.WinControls.Enumerations
Imports Telerik.WinControls.UI

Partial Public Class frmNewTrade
    Inherits RadForm
    ''' <summary>
    ''' When set, the stop-loss handlers call SetTitle as they run.
    ''' </summary>
    Private _isCancel As Boolean
    ''' <summary>
    ''' True only while NewTrade_NormalStop writes txtStopLoss, so the reverse conversion in
    ''' numSL_ValueChanged is skipped for that write.
    ''' </summary>
    Private _isWork As Boolean
    ''' <summary>
    ''' Created in Load and shared with mInfoTimer, it ticks every 1000 ms until FormClosing
    ''' disposes it.
    ''' </summary>
    Private _timerSource As Timers.Timer
    ''' <summary>
    ''' When true, Load skips the InitForm check.
    ''' </summary>
    Private _isClose As Boolean
    Private _cSymbols As List(Of String)
    Private _setSizeMode As enNewTradeSetSizeMode
    Private _skipedSLTP As Boolean
    ''' <summary>
    ''' Turns the stop-loss price back into a distance in points and writes it to cboStopLossPips.
    ''' Example: Buy with a bid of 1.10500, SL 1.10300 and MyDigits of 4 gives 0.002 × 10000 = 20.
    ''' </summary>
    Private Sub numSL_ValueChanged(sender As Object, e As EventArgs)
        Dim res As Double = 0
        Try
            ' A stop price written by NewTrade_NormalStop is not converted back into points.
            If _isWork Then
                If _isCancel Then
                    SetTitle("")
                End If
                Exit Sub
            End If
            If _isCancel Then
                SetTitle("")
            End If
            Select Case GetOrderType()
                Case Op.Buy
                    ' Buy-side orders measure the distance down from the bid, sell-side orders up
                    ' from the ask. Example: Sell with an ask of 1.10500, SL 1.10700 and MyDigits
                    ' of 4 gives 20. Val reads text that isn't a number as 0.
                    res = ((Val(txtBid.Text) - Val(txtStopLoss.Text)) * Math.Pow(10, MyDigits))
                Case Op.Sell
                    res = ((Val(txtStopLoss.Text) - Val(txtAsk.Text)) * Math.Pow(10, MyDigits))
                Case Op.BuyLimit
                    res = ((Val(txtBid.Text) - Val(txtStopLoss.Text)) * Math.Pow(10, MyDigits))
                Case Op.BuyStop
                    res = ((Val(txtBid.Text) - Val(txtStopLoss.Text)) * Math.Pow(10, MyDigits))
                Case Op.SellLimit
                    res = ((Val(txtStopLoss.Text) - Val(txtAsk.Text)) * Math.Pow(10, MyDigits))
                Case Op.SellStop
                    res = ((Val(txtStopLoss.Text) - Val(txtAsk.Text)) * Math.Pow(10, MyDigits))
            End Select
            ' Two decimals keep fractional points such as 20.5, but NewTrade_NormalStop's integer
            ' parse treats such text as 0.
            res = Math.Round(res, 2)
            ' The flag is raised only while cboStopLossPips.Text is written, so code that reads
            ' _skipedSLTP can tell this change came from here.
            _skipedSLTP = True
            cboStopLossPips.Text = res.ToString()
            _skipedSLTP = False
            ' A new distance changes the risk, so static-lot mode recomputes the risk percent and
            ' risk mode recomputes the lot size.
            If mSetSizeMode = enNewTradeSetSizeMode.StaticLots Then
                UpdateRiskPercent()
            ElseIf mSetSizeMode = enNewTradeSetSizeMode.Risk Then
                CalculateLotSize()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Adds 10 to 100 in steps of 10 as stop-loss choices, without clearing the box first, so a
    ''' second call lists each value twice.
    ''' </summary>
    Private Sub fillStopSets()
        Try
            Dim collections As New ArrayList()
            collections.Add(10)
            collections.Add(20)
            collections.Add(30)
            collections.Add(40)
            collections.Add(50)
            collections.Add(60)
            collections.Add(70)
            collections.Add(80)
            collections.Add(90)
            collections.Add(100)
            Dim val As String
            Dim tItem As RadListDataItem
            For Each val In collections
                tItem = New RadListDataItem()
                tItem.Text = val
                cboStopLossPips.Items.Add(tItem)
            Next val
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Turns the point count in cboStopLossPips into a stop-loss price. Example: Buy, bid 1.10500,
    ''' 20 points, MyPoint 0.0001 gives 1.10300.
    ''' </summary>
    Private Sub NewTrade_NormalStop()
        Try
            If Symbol <> String.Empty Then
                If _isCancel Then
                    SetTitle("_isCancel = True")
                End If
                ' The flag is raised before any write to txtStopLoss and lowered on every exit
                ' path below.
                _isWork = True
                Dim item As RadListDataItem = DirectCast(cboStopLossPips.SelectedItem, RadListDataItem)
                Dim point As Integer
                Try
                    point = Int32.Parse(cboStopLossPips.Text)
                Catch exParse As Exception
                    point = 0
                End Try
                ' Empty, non-integer or zero text leaves the current stop-loss price untouched.
                If point = 0 Then
                    _isWork = False
                    Return
                End If
                Try
                    Select Case Me.GetOrderType()
                        Case Op.Buy
                            ' Market orders use the live quote from MetaTrader, while pending
                            ' orders use the typed pending price.
                            Me.txtStopLoss.Text = (RootManager.Instance.DataManager.MetaTrader.MarketInfo(Symbol, InfoMode.BID) - point * MyPoint).ToString()
                        Case Op.Sell
                            Me.txtStopLoss.Text = (RootManager.Instance.DataManager.MetaTrader.MarketInfo(Symbol, InfoMode.ASK) + point * MyPoint).ToString()
                        Case Op.BuyLimit
                            Me.txtStopLoss.Text = (Val(txtPendingOrderPrice.Text) - point * MyPoint).ToString()
                        Case Op.BuyStop
                            Me.txtStopLoss.Text = (Val(txtPendingOrderPrice.Text) - point * MyPoint).ToString()
                        Case Op.SellLimit
                            Me.txtStopLoss.Text = (Val(txtPendingOrderPrice.Text) + point * MyPoint).ToString()
                        Case Op.SellStop
                            Me.txtStopLoss.Text = (Val(txtPendingOrderPrice.Text) + point * MyPoint).ToString()
                    End Select
                    ' The text is set again from its own value, so the box shows the number as
                    ' parsed.
                    Me.txtStopLoss.Text = CDec(Me.txtStopLoss.Text).ToString()
                Catch exSet As Exception
                Finally
                    ' Clearing here covers a failing MarketInfo or CDec too; otherwise
                    ' numSL_ValueChanged would stay disabled.
                    _isWork = False
                End Try
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the stop-loss price whenever the point list opens or closes.
    ''' </summary>
    Private Sub cboPoint_ExpandedChanged(ByVal sender As Object, ByVal e As EventArgs)
        NewTrade_NormalStop()
    End Sub
    ''' <summary>
    ''' Recomputes the stop-loss price on each key press in the point box.
    ''' </summary>
    Private Sub cPoint_KeyPress(ByVal sender As Object, ByVal e As EventArgs)
        NewTrade_NormalStop()
    End Sub
    Private Sub nudSL_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
    ''' <summary>
    ''' Adds the same 10 to 100 choices to the take-profit point box.
    ''' </summary>
    Private Sub fillSLTPSets()
        Try
            Dim collections As New ArrayList()
            collections.Add(10)
            collections.Add(20)
            collections.Add(30)
            collections.Add(40)
            collections.Add(50)
            collections.Add(60)
            collections.Add(70)
            collections.Add(80)
            collections.Add(90)
            collections.Add(100)
            Dim val As String
            Dim tItem As RadListDataItem
            For Each val In collections
                tItem = New RadListDataItem()
                tItem.Text = val
                cboTakeProfitPips.Items.Add(tItem)
            Next val
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors NewTrade_NormalStop with the signs reversed, placing the target above entry for buys
    ''' and below for sells. Example: Sell, ask 1.10500, 30 points, MyPoint 0.0001 gives 1.10200. It
    ''' has no _isWork guard, and zero points writes the entry price itself.
    ''' </summary>
    Private Sub NewTrade_NormalProfit()
        Try
            If Symbol <> String.Empty Then
                Dim item As RadListDataItem = DirectCast(cboTakeProfitPips.SelectedItem, RadListDataItem)
                Dim point As Integer
                Try
                    point = Int32.Parse(cboTakeProfitPips.Text)
                Catch exParse As Exception
                    point = 0
                    Return
                End Try
                Select Case Me.GetOrderType()
                    Case Op.Buy
                        Me.txtTakeProfit.Text = (RootManager.Instance.DataManager.MetaTrader.MarketInfo(Symbol, InfoMode.BID) + point * MyPoint).ToString()
                    Case Op.Sell
                        Me.txtTakeProfit.Text = (RootManager.Instance.DataManager.MetaTrader.MarketInfo(Symbol, InfoMode.ASK) - point * MyPoint).ToString()
                    Case Op.BuyLimit
                        Me.txtTakeProfit.Text = (Val(txtPendingOrderPrice.Text) + point * MyPoint).ToString()
                    Case Op.BuyStop
                        Me.txtTakeProfit.Text = (Val(txtPendingOrderPrice.Text) + point * MyPoint).ToString()
                    Case Op.SellLimit
                        Me.txtTakeProfit.Text = (Val(txtPendingOrderPrice.Text) - point * MyPoint).ToString()
                    Case Op.SellStop
                        Me.txtTakeProfit.Text = (Val(txtPendingOrderPrice.Text) - point * MyPoint).ToString()
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the list in Symbols and adds each symbol with the same text and value.
    ''' </summary>
    Private Sub fillSymbolBox()
        Try
            Symbols = Globals.GetSymbols()
            Dim val As String
            Dim tItem As RadListDataItem
            For Each val In Symbols
                tItem = New RadListDataItem()
                tItem.Text = val
                tItem.Value = val
                cboSymbol.Items.Add(tItem)
            Next val
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmNewTrade_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Private Sub frmNewTrade_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Try
            ' Detaching the handler before stopping keeps later ticks from reaching
            ' _infoTimer_Elapsed on the closing form.
            If _timerSource IsNot Nothing Then
                RemoveHandler _timerSource.Elapsed, AddressOf _infoTimer_Elapsed
                _timerSource.[Stop]()
                _timerSource.Dispose()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmNewTrade_Load(ByVal sender As Object, ByVal e As EventArgs)
        Try
            SetTitle("")
            If Not _isClose Then
                SetTitle("")
                If Not _InitComplete Then InitForm()
            End If
            _isWork = False
            ' Buy is the default only when Init chose no order type.
            If GetOrderType() = NO_ORDER_TYPE Then rdoMarketBuy.ToggleState = ToggleState.On
            ' Starting the timer before the handler is attached means a tick in that gap goes
            ' unhandled.
            _timerSource = New Timers.Timer()
            mInfoTimer = _timerSource
            _timerSource.Interval = 1000
            _timerSource.Start()
            AddHandler _timerSource.Elapsed, AddressOf _infoTimer_Elapsed
        Catch ex As Exception
            ' Load logs its failures; the other handlers here discard exceptions without a trace.
            Log.Instance.LogError(ex, "frmNewTrade.Load", "")
        End Try
    End Sub

End Class
