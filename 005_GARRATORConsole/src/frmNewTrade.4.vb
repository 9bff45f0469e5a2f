' Builds and drives a new-trade dialog: it preselects a symbol, lot size and order type, then
' keeps the pending-order price and the margin display in step with the user's choices. Live
' quotes, contract size and margin per lot come from the MetaTrader connection held by
' RootManager. Init is the entry point and calls InitForm once, guarded by _InitComplete. Each
' pending-type toggle handler and the pending-pips box route through UpdatePendingPrice, which
' reads whichever of the four pending toggles is on.
#Region "Imports"

Imports System.Reflection
Imports GARRATOR.Base
Imports MetaTraderApi
Imports Telerik.WinControls.Enumerations
Imports Telerik.WinControls.UI

#End Region

Partial Public Class frmNewTrade
    Inherits Telerik.WinControls.UI.RadForm

#Region "Init Form"

    ''' <summary>
    ''' Set by InitForm so that later calls to Init skip building, localizing and setting up the
    ''' controls again.
    ''' </summary>
    Private _InitComplete As Boolean

    Private _Order As Order

#End Region

#Region "Form Functions"

    ''' <summary>
    ''' Recalculates the pending price only when one of the four pending types is selected;
    ''' otherwise it shows a warning box instead.
    ''' </summary>
    Private Sub ddlPendingPips_TextChanged(sender As Object, e As EventArgs)
        Dim isPending As Boolean = False

        If rdoSellStop.ToggleState = ToggleState.On Then
            isPending = True
        End If
        If rdoSellLimit.ToggleState = ToggleState.On Then
            isPending = True
        End If
        If rdoBuyLimit.ToggleState = ToggleState.On Then
            isPending = True
        End If
        If rdoBuyStop.ToggleState = ToggleState.On Then
            isPending = True
        End If

        If isPending Then
            UpdatePendingPrice()
        Else
            MessageBox.Show("", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Same pending-type check as the text handler, so picking a preset from the list and typing a
    ''' value lead to the same result.
    ''' </summary>
    Private Sub ddlPendingPips_SelectedValueChanged(sender As Object, e As EventArgs)
        Dim isPending As Boolean = False

        If rdoSellStop.ToggleState = ToggleState.On Then
            isPending = True
        End If
        If rdoSellLimit.ToggleState = ToggleState.On Then
            isPending = True
        End If
        If rdoBuyLimit.ToggleState = ToggleState.On Then
            isPending = True
        End If
        If rdoBuyStop.ToggleState = ToggleState.On Then
            isPending = True
        End If

        If isPending Then
            UpdatePendingPrice()
        Else
            MessageBox.Show("", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Reacts only when the toggle turns on, so switching it off by selecting another type does not
    ''' recalculate twice.
    ''' </summary>
    Private Sub pbBuyLimit_StateChanged(ByVal sender As Object, ByVal args As Telerik.WinControls.UI.StateChangedEventArgs)
        If rdoBuyLimit.ToggleState = ToggleState.On Then
            UpdateOrderControls()
            UpdatePendingPrice()
        End If
    End Sub

    Private Sub pbBuyStop_StateChanged(ByVal sender As Object, ByVal args As Telerik.WinControls.UI.StateChangedEventArgs)
        If rdoBuyStop.ToggleState = ToggleState.On Then
            UpdateOrderControls()
            UpdatePendingPrice()
        End If
    End Sub

    Private Sub pbSellLimit_StateChanged(ByVal sender As Object, ByVal args As Telerik.WinControls.UI.StateChangedEventArgs)
        If rdoSellLimit.ToggleState = ToggleState.On Then
            UpdateOrderControls()
            UpdatePendingPrice()
        End If
    End Sub

    Private Sub pbSellStop_StateChanged(ByVal sender As Object, ByVal args As Telerik.WinControls.UI.StateChangedEventArgs)
        If rdoSellStop.ToggleState = ToggleState.On Then
            UpdateOrderControls()
            UpdatePendingPrice()
        End If
    End Sub

    ''' <summary>
    ''' Derives the pending entry price from the current quote and the pip offset in cboPendingPips:
    ''' buy stop and sell limit add to the ask, sell stop and buy limit subtract from the bid. For
    ''' example, with ask 1.1000, 20 pips and MyPoint 0.0001, a buy stop gives 1.1020.
    ''' </summary>
    Private Sub UpdatePendingPrice()
        Dim pips As Integer
        Dim price As Double
        Dim item As RadListDataItem

        item = CType(cboPendingPips.SelectedItem, RadListDataItem)

        Try
            ' Text that CInt cannot convert falls back to 0, which the next check then rejects.
            pips = CInt(cboPendingPips.Text)
        Catch ex As Exception
            pips = 0
        End Try

        ' A zero, negative or unreadable offset leaves the existing price text as it is.
        If pips <= 0 Then Exit Sub 'Cannot convert 0

        If rdoBuyStop.ToggleState = ToggleState.On Then
            price = RootManager.Instance.DataManager.MetaTrader.MarketInfo(Me.Symbol, InfoMode.ASK) + pips * Me.MyPoint
        End If
        If rdoSellStop.ToggleState = ToggleState.On Then
            price = RootManager.Instance.DataManager.MetaTrader.MarketInfo(Me.Symbol, InfoMode.BID) - pips * Me.MyPoint
        End If
        If rdoSellLimit.ToggleState = ToggleState.On Then
            price = RootManager.Instance.DataManager.MetaTrader.MarketInfo(Me.Symbol, InfoMode.ASK) + pips * Me.MyPoint
        End If
        If rdoBuyLimit.ToggleState = ToggleState.On Then
            price = RootManager.Instance.DataManager.MetaTrader.MarketInfo(Me.Symbol, InfoMode.BID) - pips * Me.MyPoint
        End If

        ' If none of the four pending toggles is on, price keeps its default and 0 is written.
        txtPendingOrderPrice.Text = price.ToString
    End Sub

    ''' <summary>
    ''' Clears all four pending-type toggles, leaving no pending order type selected.
    ''' </summary>
    Private Sub UpdateUIToDefault()
        rdoBuyStop.ToggleState = ToggleState.Off
        rdoBuyLimit.ToggleState = ToggleState.Off
        rdoSellLimit.ToggleState = ToggleState.Off
        rdoSellStop.ToggleState = ToggleState.Off
    End Sub

    ''' <summary>
    ''' An empty symbol skips the refresh, so clearing the box does not query quotes for a blank
    ''' symbol.
    ''' </summary>
    Private Sub cboSymbol_TextChanged(sender As Object, e As EventArgs)
        If cboSymbol.Text <> String.Empty Then
            Call UpdateAll()
        End If
    End Sub

    ''' <summary>
    ''' Shows the margin for the lot size in txtLotSize as MARGINREQUIRED times lots, e.g. 1000 per
    ''' lot and 0.5 lots gives "500.00" followed by the currency text.
    ''' </summary>
    Private Sub UpdateMargin(ByVal symbol As String, ByVal currency As String)
        Dim bid As Double
        Dim lots As Double
        Dim rate As Double
        Dim contractSize As Double
        Dim baseCurrency As String
        Dim isOk As Boolean
        Dim margin As Double
        Dim rateRatio As Double
        Dim total As Double

        Try
            isOk = False
            isOk = True
            ' The base currency is the symbol's first three characters, e.g. "EURUSD" gives "EUR".
            baseCurrency = Strings.Left(symbol, 3)

            If isOk Then
                Try
                    bid = RootManager.Instance.DataManager.MetaTrader.MarketInfo(symbol, InfoMode.BID)
                    rate = Globals.GetBaseCalculatorRate(RootManager.Instance.DataManager.MetaTrader, currency, baseCurrency, "")
                Catch ex As Exception
                    MsgBox("", MsgBoxStyle.OkOnly)
                End Try
            End If

            rateRatio = rate / bid

            Try
                ' An unreadable lot size leaves lots at 0, so the margin shown becomes 0.00.
                lots = CDbl(txtLotSize.Text)
            Catch ex As Exception
            End Try

            contractSize = RootManager.Instance.DataManager.MetaTrader.MarketInfo(symbol, InfoMode.LOTSIZE)
            total = rateRatio * (lots * contractSize) * bid

            Try
                margin = RootManager.Instance.DataManager.MetaTrader.MarketInfo(symbol, InfoMode.MARGINREQUIRED) * lots
                txtMarginCoin.Text = FormatNumber(margin, 2) & "" & currency
            Catch ex As MT4DisconnectedException
            Catch ex As Exception
                Log.Instance.LogError(ex, MethodBase.GetCurrentMethod().Name, "")
            End Try

        Catch ex As MT4DisconnectedException
        Catch ex As Exception
            Log.Instance.LogError(ex, MethodBase.GetCurrentMethod().Name, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True after the controls are built, localized and set up; if any step throws, the
    ''' error is logged and the function falls through to its default of False.
    ''' </summary>
    Private Function InitForm() As Boolean
        Try
            Me._InitComplete = True

            Me.Text = ""
            Me.InitializeControls()
            Me.Localize()
            Me.SetupControls()

            Me.mOrder = New Order

            Return True

        Catch ex As Exception
            Log.Instance.LogError(ex, MethodBase.GetCurrentMethod().Name, "")

        End Try
    End Function

#End Region

    ''' <summary>
    ''' Preloads the dialog with a symbol, lot size, order type and optional stop-loss and
    ''' take-profit distances in pips, then refreshes and resets the window.
    ''' </summary>
    Public Sub Init(ByVal Symbol As String, ByVal LotSize As Double, ByVal TradeType As MetaTraderApi.Op, ByVal TPPips As Integer, ByVal SLPips As Integer)
        Try

            If Not Me._InitComplete Then
                Me.InitForm()
            End If

            Me.cboSymbol.Text = Symbol

            Me.txtLotSize.Text = LotSize.ToString

            ' Each order type turns on both its specific toggle and its group toggle (market or
            ' pending), so the matching group of controls is active. Any other Op value leaves all
            ' toggles as they were.
            Select Case TradeType
                Case MetaTraderApi.Op.Buy
                    Me.rdoMarketBuy.ToggleState = ToggleState.On
                    Me.rdoMarket.ToggleState = ToggleState.On
                Case MetaTraderApi.Op.Sell
                    Me.rdoMarketSell.ToggleState = ToggleState.On
                    Me.rdoMarket.ToggleState = ToggleState.On
                Case MetaTraderApi.Op.BuyLimit
                    Me.rdoBuyLimit.ToggleState = ToggleState.On
                    Me.rdoPending.ToggleState = ToggleState.On
                Case MetaTraderApi.Op.SellLimit
                    Me.rdoSellLimit.ToggleState = ToggleState.On
                    Me.rdoPending.ToggleState = ToggleState.On
                Case MetaTraderApi.Op.BuyStop
                    Me.rdoBuyStop.ToggleState = ToggleState.On
                    Me.rdoPending.ToggleState = ToggleState.On
                Case MetaTraderApi.Op.SellStop
                    Me.rdoSellStop.ToggleState = ToggleState.On
                    Me.rdoPending.ToggleState = ToggleState.On
            End Select

            ' The refresh runs after symbol, lots and type are set, so it sees the preset values.
            Call UpdateAll()

            ' The default stop loss and take profit, in pips, are set as the presets.
            If SLPips > 0 Then Me.cboStopLossPips.Text = SLPips.ToString : NewTrade_NormalStop()
            ' In a single-line If the colon keeps both statements under the condition, so the
            ' take-profit update runs only when TPPips is positive; zero leaves the take-profit
            ' box untouched.
            If TPPips > 0 Then Me.cboTakeProfitPips.Text = TPPips.ToString : NewTrade_NormalProfit()

            ' Called last, after the stop-loss and take-profit presets are applied.
            Call ResetWindow()

        Catch ex As Exception
            Log.Instance.LogError(ex, MethodBase.GetCurrentMethod().Name, "")

        End Try
    End Sub
End Class
