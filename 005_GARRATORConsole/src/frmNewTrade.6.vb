Imports GARRATOR.Base
Imports MetaTraderApi
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.Enumerations

Partial Public Class frmNewTrade
    Inherits Telerik.WinControls.UI.RadForm

#Region "Property Global"

    ''' <summary>
    ''' Same signature as EventHandler, so a handler can be passed to Control.Invoke.
    ''' </summary>
    Private Delegate Sub myCallInvokeOnInit(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' What GetOrderType returns when no order-type button is on; no Op has this value.
    ''' </summary>
    Private Const NO_ORDER_TYPE As Op = CType(-1, Op)

#End Region

#Region "Form set-up and refresh"

    Private Sub SetTitle(ByVal title As String)
        Me.Text = title
    End Sub

    ''' <summary>
    ''' Fills the symbol list and the stop-loss and take-profit pips presets.
    ''' </summary>
    Private Sub InitializeControls()
        Me.fillSymbolBox()
        Me.fillStopSets()
        Me.fillSLTPSets()
    End Sub

    ''' <summary>
    ''' The captions come from the product's string table, whose strings stay hidden, so the
    ''' designer captions are kept.
    ''' </summary>
    Private Sub Localize()
    End Sub

    ''' <summary>
    ''' A new order is sized in lots until the risk percentage is chosen.
    ''' </summary>
    Private Sub SetupControls()
        Me.mSetSizeMode = enNewTradeSetSizeMode.StaticLots
        Me.rdoLots.ToggleState = ToggleState.On
        Me.numRisk.Enabled = False
    End Sub

    Private Sub ResetWindow()
        Me.lstEvents.Items.Clear()
        Me.DialogResult = DialogResult.None
    End Sub

    ''' <summary>
    ''' Quote, spread and pip value, the pending price from its pips, and the margin of the lots.
    ''' </summary>
    Private Sub UpdateAll()
        Me._infoTimer_Elapsed(Me, EventArgs.Empty)
        Me.UpdatePendingPrice()
        Try
            Me.UpdateMargin(Me.Symbol, RootManager.Instance.DataManager.Account.AccountCurrency)
        Catch ex As Exception
            Log.Instance.LogError(ex, "frmNewTrade.UpdateAll", "")
        End Try
    End Sub

    ''' <summary>
    ''' The value of one pip of the lots in the account currency, e.g. "10.00 USD" for 1 lot of
    ''' EURUSD on a USD account.
    ''' </summary>
    Private Sub UpdatePipValue(ByVal symbol As String, ByVal accountCurrency As String)
        Try
            Dim mt As MetaTrader = RootManager.Instance.DataManager.MetaTrader
            Dim lots As Double
            Double.TryParse(Me.txtLotSize.Text, lots)
            Dim pipValue As Double = Globals.GetPipValue(mt, symbol, mt.MarketInfo(symbol, InfoMode.LOTSIZE), lots, accountCurrency)
            Me.txtPipValue.Text = FormatNumber(pipValue, 2) & " " & accountCurrency
        Catch ex As Exception
            Log.Instance.LogError(ex, "frmNewTrade.UpdatePipValue", "")
        End Try
    End Sub

    ''' <summary>
    ''' The kind of order follows the chosen type: a pending type turns on Pending order and the
    ''' pending price, a market type turns on Market order.
    ''' </summary>
    Private Sub UpdateOrderControls()
        Dim orderType As Op = Me.GetOrderType()
        If orderType = NO_ORDER_TYPE Then Exit Sub
        Dim pending As Boolean = orderType <> Op.BUY AndAlso orderType <> Op.SELL
        Me.rdoPending.ToggleState = If(pending, ToggleState.On, ToggleState.Off)
        Me.rdoMarket.ToggleState = If(pending, ToggleState.Off, ToggleState.On)
        Me.pnlPendingOrder.Enabled = pending
    End Sub

#End Region

End Class
