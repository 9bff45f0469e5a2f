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

    Private _InitComplete As Boolean

    Private _Order As Order

#End Region

#Region "Form Functions"

    ''' <summary>
    ''' This runs on every edit of the pips text, so the warning appears on each keystroke while
    ''' no pending type is selected.
    ''' </summary>
    Private Sub ddlPendingPips_TextChanged(sender As Object, e As EventArgs)
        Dim isPending As Boolean = False

        If pbSellStop.ToggleState = ToggleState.On Then
            isPending = True
        End If
        If pbSellLimit.ToggleState = ToggleState.On Then
            isPending = True
        End If
        If pbBuyLimit.ToggleState = ToggleState.On Then
            isPending = True
        End If
        If pbBuyStop.ToggleState = ToggleState.On Then
            isPending = True
        End If

        If isPending Then
            UpdateOrderPrice()
        Else
            MessageBox.Show("", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' This follows the same rule as the text handler, so choosing from the list and typing
    ''' behave the same way.
    ''' </summary>
    Private Sub ddlPendingPips_SelectedValueChanged(sender As Object, e As EventArgs)
        Dim isPending As Boolean = False

        If pbSellStop.ToggleState = ToggleState.On Then
            isPending = True
        End If
        If pbSellLimit.ToggleState = ToggleState.On Then
            isPending = True
        End If
        If pbBuyLimit.ToggleState = ToggleState.On Then
            isPending = True
        End If
        If pbBuyStop.ToggleState = ToggleState.On Then
            isPending = True
        End If

        If isPending Then
            UpdateOrderPrice()
        Else
            MessageBox.Show("", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Only switching on does anything. Switching off never leaves pending mode or
    ''' recalculates, so the handlers react to the newly chosen button only.
    ''' </summary>
    Private Sub pbBuyLimit_StateChanged(ByVal sender As Object, ByVal args As Telerik.WinControls.UI.StateChangedEventArgs)
        If pbBuyLimit.ToggleState = ToggleState.On Then
            SetPendingOrderMode()
            UpdateOrderPrice()
        End If
    End Sub

    Private Sub pbBuyStop_StateChanged(ByVal sender As Object, ByVal args As Telerik.WinControls.UI.StateChangedEventArgs)
        If pbBuyStop.ToggleState = ToggleState.On Then
            SetPendingOrderMode()
            UpdateOrderPrice()
        End If
    End Sub

    Private Sub pbSellLimit_StateChanged(ByVal sender As Object, ByVal args As Telerik.WinControls.UI.StateChangedEventArgs)
        If pbSellLimit.ToggleState = ToggleState.On Then
            SetPendingOrderMode()
            UpdateOrderPrice()
        End If
    End Sub

    Private Sub pbSellStop_StateChanged(ByVal sender As Object, ByVal args As Telerik.WinControls.UI.StateChangedEventArgs)
        If pbSellStop.ToggleState = ToggleState.On Then
            SetPendingOrderMode()
            UpdateOrderPrice()
        End If
    End Sub

    Private Sub UpdatePendingPrice()
        Dim pips As Integer
        Dim price As Double
        Dim item As RadListDataItem

        item = CType(ddlPendingPips.SelectedItem, RadListDataItem)

        Try
            pips = CInt(ddlPendingPips.Text)
        Catch ex As Exception
            pips = 0
        End Try

        ' A non-numeric entry parses to 0. Zero or negative pips leave the current pending
        ' price text unchanged.
        If pips <= 0 Then Exit Sub 'Cannot convert 0

        ' Stop orders sit beyond the market and limit orders sit inside it, so buy stop and
        ' sell limit go above Ask, and sell stop and buy limit go below Bid. For example, an
        ' Ask of 1.10500 with 20 pips and a Pip of 0.0001 gives 1.10700. If several toggles
        ' are on, the last matching check wins. If none is on, price stays 0.
        If pbBuyStop.ToggleState = ToggleState.On Then
            price = CType(Me.Owner, frmMain).FConnection.InfoData(Me.Symbol, InfoMode.Ask) + pips * Me.Pip
        End If
        If pbSellStop.ToggleState = ToggleState.On Then
            price = CType(Me.Owner, frmMain).FConnection.InfoData(Me.Symbol, InfoMode.Bid) - pips * Me.Pip
        End If
        If pbSellLimit.ToggleState = ToggleState.On Then
            price = CType(Me.Owner, frmMain).FConnection.InfoData(Me.Symbol, InfoMode.Ask) + pips * Me.Pip
        End If
        If pbBuyLimit.ToggleState = ToggleState.On Then
            price = CType(Me.Owner, frmMain).FConnection.InfoData(Me.Symbol, InfoMode.Bid) - pips * Me.Pip
        End If

        txtPendingPriceCoin.TextCoin = price.ToString
    End Sub

    ''' <summary>
    ''' Each state set here is Off, which the StateChanged handlers ignore, so resetting
    ''' triggers no price update.
    ''' </summary>
    Private Sub UpdateUIToDefault()
        pbBuyStop.ToggleState = ToggleState.Off
        pbBuyLimit.ToggleState = ToggleState.Off
        pbSellLimit.ToggleState = ToggleState.Off
        pbSellStop.ToggleState = ToggleState.Off
    End Sub

    Private Sub cboSymbol_TextChanged(sender As Object, e As EventArgs)
        ' An empty symbol would give the quote and margin lookups nothing to query.
        If cboSymbol.Text <> String.Empty Then
            Call UpdateAll()
        End If
    End Sub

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
            baseCurrency = Strings.Left(symbol, 3)

            If isOk Then
                Try
                    ' A failed quote or rate lookup leaves the values at 0, and the
                    ' calculation below still runs with them.
                    bid = CType(Me.Owner, frmMain).FConnection.InfoData(symbol, InfoMode.Bid)
                    rate = CType(Me.Owner, frmMain).FConnection.ConversionRate(symbol)
                Catch ex As Exception
                    MsgBox("", MsgBoxStyle.OkOnly)
                End Try
            End If

            rateRatio = rate / bid

            ' An unparsable lot size leaves lots at 0.
            Try
                lots = CDbl(txtLotSizeCoin.TextCoin)
            Catch ex As Exception
            End Try

            contractSize = CType(Me.Owner, frmMain).FConnection.InfoData(symbol, InfoMode.LotSize)
            total = rateRatio * (lots * contractSize) * bid

            ' On disconnect, the margin text keeps its previous value without an error
            ' message.
            Try
                margin = CType(Me.Owner, frmMain).FConnection.CalculateMargin(symbol, contractSize, lots, currency)
                ' FormatNumber rounds to two decimals with grouping, so 1234.5 shows as
                ' "1,234.50" followed by the currency.
                txtMarginCoin.TextCoin = FormatNumber(margin, 2) & "" & currency
            Catch ex As MT4DisconnectedException
            Catch ex As Exception
                Call ShowError(MethodBase.GetCurrentMethod(), ex, "", "")
            End Try

        Catch ex As MT4DisconnectedException
        Catch ex As Exception
        End Try
    End Sub

    Private Function InitForm() As Boolean
        Try
            ' The flag is set before setup, so a failure partway through is not retried by a
            ' later Init. A caught error makes the function return the default False.
            Me._InitComplete = True

            Me.Text = ""
            Me.InitializeControls()
            Me.Localize()
            Me.SetupControls()

            Me._Order = New Order

            Return True

        Catch ex As Exception
            Call ShowError(MethodBase.GetCurrentMethod(), ex, "", "")

        End Try
    End Function

#End Region

    Public Sub Init(ByVal Symbol As String, ByVal LotSize As Double, ByVal TradeType As MetaTraderApi.Op, ByVal TPPips As Integer, ByVal SLPips As Integer)
        Try

            If Not Me._InitComplete Then
                Me.InitForm()
            End If

            Me.txtSymbol.Text = Symbol

            Me.txtLotSizeCoin.TextCoin = LotSize.ToString

            ' Each trade type turns on both its own button and its market or pending group.
            ' Any other Op value leaves the toggles as they are.
            Select Case TradeType
                Case MetaTraderApi.Op.Buy
                    Me.pbTradeBuy.ToggleState = ToggleState.On
                    Me.pbMarketOrder.ToggleState = ToggleState.On
                Case MetaTraderApi.Op.Sell
                    Me.pbTradeSell.ToggleState = ToggleState.On
                    Me.pbMarketOrder.ToggleState = ToggleState.On
                Case MetaTraderApi.Op.BuyLimit
                    Me.pbBuyLimit.ToggleState = ToggleState.On
                    Me.pbPendingOrder.ToggleState = ToggleState.On
                Case MetaTraderApi.Op.SellLimit
                    Me.pbSellLimit.ToggleState = ToggleState.On
                    Me.pbPendingOrder.ToggleState = ToggleState.On
                Case MetaTraderApi.Op.BuyStop
                    Me.pbBuyStop.ToggleState = ToggleState.On
                    Me.pbPendingOrder.ToggleState = ToggleState.On
                Case MetaTraderApi.Op.SellStop
                    Me.pbSellStop.ToggleState = ToggleState.On
                    Me.pbPendingOrder.ToggleState = ToggleState.On
            End Select

            ' This runs after the toggles so that the recalculation sees the requested order
            ' type.
            Call UpdateAll()

            Call ResetWindow()

        Catch ex As Exception
            Call ShowError(MethodBase.GetCurrentMethod(), ex, "", "")

        End Try
    End Sub
End Class
