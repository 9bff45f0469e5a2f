' Sizing logic for a MetaTrader trade-entry form, built on Telerik radio buttons and spinners.
' GetOrderType reads which order radio is on. CalculateLotSize turns the account balance, the risk
' percentage in numRisk and the stop-loss pips into a lot size. UpdateRiskPercent works the other
' way, from the lot size and stop-loss price back to a risk percentage. The _isUpdatingRisk flag
' is raised while UpdateRiskPercent writes numRisk, so spnRiskPercent_ValueChanged returns early
' instead of recalculating the lot size from that write.
Imports Telerik.WinControls.Enumerations
Imports Telerik.WinControls.UI
Imports MetaTraderApi
Imports GARRATOR.Base

Partial Public Class frmNewTrade
    Inherits Telerik.WinControls.UI.RadForm

    Private eSCi1JTbFA As Boolean = True
    Private e2TiouhRMe As enNewTradeSetSizeMode
    Private _isUpdatingRisk As Boolean

    ''' <summary>
    ''' InitializeComponent has to run before any handler below, since every handler reads the
    ''' controls it creates.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' If no button is on, the function returns NO_ORDER_TYPE, which is no Op value.
    ''' </summary>
    Private Function GetOrderType() As Op
        ' The radios are tested in this fixed order and the first one that is On decides the
        ' result.
        If rdoMarketBuy.ToggleState = ToggleState.On Then Return Op.Buy
        If rdoMarketSell.ToggleState = ToggleState.On Then Return Op.Sell
        If rdoSellLimit.ToggleState = ToggleState.On Then Return Op.SellLimit
        If rdoBuyLimit.ToggleState = ToggleState.On Then Return Op.BuyLimit
        If rdoBuyStop.ToggleState = ToggleState.On Then Return Op.BuyStop
        If rdoSellStop.ToggleState = ToggleState.On Then Return Op.SellStop
        Return NO_ORDER_TYPE
    End Function

    Private Sub UpdateSizeModePanels()
        '
        '    Show either the risk based or the manual size view
        '
        If rdoRisk.ToggleState = ToggleState.On Then
            pnlRiskSize.Visible = True
            pnlManualSize.Visible = False
            Me.Text = ""
        ElseIf rdoLots.ToggleState = ToggleState.On Then
            pnlManualSize.Visible = True
            pnlRiskSize.Visible = False
            Me.Text = ""
        End If
    End Sub

    Private Sub rbBuy_ToggleStateChanged(ByVal sender As Object, ByVal e As StateChangedEventArgs)
        If rdoMarketBuy.ToggleState = ToggleState.On Then
            UpdateAll()
        End If
    End Sub

    Private Sub rbSell_ToggleStateChanged(ByVal sender As Object, ByVal e As StateChangedEventArgs)
        If rdoMarketSell.ToggleState = ToggleState.On Then
            UpdateAll()
        End If
        ' Unlike the buy handler, this one calls UpdateOrderControls on every toggle, including
        ' when the radio turns Off.
        UpdateOrderControls()
    End Sub

    ''' <summary>
    ''' The buy and sell handlers act only when their radio is On, so turning both Off here causes
    ''' no UpdateAll from them.
    ''' </summary>
    Private Sub ClearMarketOrderRadios()
        rdoMarketBuy.ToggleState = ToggleState.Off
        rdoMarketSell.ToggleState = ToggleState.Off
    End Sub

    Private Sub spnRiskPercent_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' This is true only while UpdateRiskPercent writes numRisk, and returning here keeps
            ' that write from resizing the lot.
            If _isUpdatingRisk Then
                If eSCi1JTbFA Then
                    Me.Text = ""
                End If
                Return
            End If
            '    Calculate lot size
            If eSCi1JTbFA Then
                Me.Text = ""
            End If

            ' A non-numeric entry makes CDbl throw, and the Catch below then shows a message in
            ' place of a size.
            Dim stopLossPips As Double = CDbl(cboStopLossPips.Text)
            If stopLossPips > 0 Then
                CalculateLotSize()
            Else
                MsgBox("")
            End If
        Catch ex As Exception
            MsgBox("")
        End Try
    End Sub

    Private Sub PriceInput_Changed(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Only in StaticLots mode do edits to the price inputs recompute the risk percentage.
            ' Errors are swallowed, so a bad entry leaves numRisk as it was.
            If mSetSizeMode = enNewTradeSetSizeMode.StaticLots Then
                UpdateRiskPercent()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CalculateLotSize()
        Dim bidPrice As Double
        Dim lotSize As Double
        Dim maxLots As Double
        Dim pointSize As Double
        ' Any failure in the outer block is swallowed and leaves txtLotSize unchanged, for example
        ' a Symbol shorter than six characters in the Substring call.
        Try
            '    Calculate lot size
            Dim stopLossPips As Double
            Try
                stopLossPips = CDbl(cboStopLossPips.Text)
            Catch ex As Exception
                If eSCi1JTbFA Then
                    Me.Text = ""
                End If
                MsgBox("")
                txtLotSize.Text = ""
                Return
            End Try
            If eSCi1JTbFA Then
                Me.Text = ""
            End If

            Dim iscfdpairsdelimited = False
            ' The flag is set True just before it is tested, so the bid and point size are always
            ' fetched.
            iscfdpairsdelimited = True
            Dim quoteCurrency As String = Symbol.Substring(3, 3)
            If iscfdpairsdelimited Then
                Try
                    bidPrice = RootManager.Instance.DataManager.MetaTrader.MarketInfo(Symbol, InfoMode.Bid)
                    pointSize = RootManager.Instance.DataManager.MetaTrader.MarketInfo(Symbol, InfoMode.POINT)
                Catch ex As Exception
                    MsgBox("")
                End Try
            End If
            ' If the fetch above failed, bidPrice stays 0 and this Double division gives Infinity
            ' or NaN instead of throwing.
            Dim pointPerPrice As Double = pointSize / bidPrice

            ' The contract size is fixed at 100000, whatever the symbol.
            Dim contractSize As Double = 100000

            Try
                ' If the text does not parse, lotSize stays 0 and the pip value is shown for zero
                ' lots.
                lotSize = CDbl(txtLotSize.Text)
            Catch ex As Exception
            End Try

            Dim positionValue As Double = pointPerPrice * (lotSize * contractSize) * bidPrice

            Dim accountCurrency As String = RootManager.Instance.DataManager.MetaTrader.AccountCurrency
            Try
                Dim pipValue As Double = Globals.GetPipValue(RootManager.Instance.DataManager.MetaTrader, Symbol, contractSize, lotSize, accountCurrency)
                txtPipValue.Text = FormatNumber(pipValue, 2) & "" & accountCurrency
            Catch ex As Exception
                Log.Instance.LogError(ex, "frmNewTrade", "")
            End Try

            '
            '       SL/TP Side..
            '
            Dim balance As Double = RootManager.Instance.DataManager.MetaTrader.AccountBalance
            Dim riskFraction As Double = CDbl(numRisk.Value) / 100
            Dim tickValue As Double = RootManager.Instance.DataManager.MetaTrader.MarketInfo(Symbol, InfoMode.TickValue)
            Dim tickSize As Double = RootManager.Instance.DataManager.MetaTrader.MarketInfo(Symbol, InfoMode.TickSize)
            ' A tickSize of 0 throws DivideByZeroException in Decimal division, which ends in the
            ' outer Catch.
            Dim valuePerPoint As Decimal = CDec(tickValue) / CDec(tickSize)
            Dim valuePerUnit As Decimal = valuePerPoint / CDec(contractSize)
            ' Worked example: balance 10000, risk 1, stop 50, tick value 1, tick size 0.00001.
            ' Then valuePerUnit is 1 and maxLots = 10000 × 0.01 / 50 × 0.1 = 0.2. These are exact
            ' Double comparisons, so a point size matching none of the four values leaves maxLots
            ' at 0.
            If pointSize = 0.00001 Or pointSize = 0.0001 Then  ' PIP 4 or 5 digit broker
                maxLots = balance * riskFraction / stopLossPips * 0.1 / CDbl(valuePerUnit)
            ElseIf pointSize = 0.01 Or pointSize = 0.001 Then
                maxLots = balance * riskFraction / stopLossPips * 0.001 / CDbl(valuePerUnit)
            End If

            Dim lotStep As Double = RootManager.Instance.DataManager.MetaTrader.MarketInfo(Symbol, InfoMode.LotStep)
            ' Any lot step other than 0.1 or 0.01 leaves maxLots unrounded.
            If lotStep = 0.1 Then
                maxLots = Math.Round(maxLots, 1)
            ElseIf lotStep = 0.01 Then
                maxLots = Math.Round(maxLots, 2)
            End If

            txtLotSize.Text = maxLots.ToString()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub UpdateRiskPercent()
        Dim riskPercent As Double
        Dim lotSize As Double
        Dim riskPerPip As Double
        Dim riskAmount As Double
        Dim pipDistance As Double
        Dim tickValue As Double
        Try
            Dim stopLossPrice As Double
            If Double.TryParse(txtStopLoss.Text, stopLossPrice) AndAlso stopLossPrice > 0 Then
                If eSCi1JTbFA Then
                    Me.Text = ""
                End If

                ' Only Buy and Sell set a distance. Other order types leave pipDistance at 0,
                ' which makes the risk 0.
                If GetOrderType() = Op.Buy Then
                    ' Worked example: ask 1.10500, stop 1.10000, MyDigits 5 gives 500. With tick
                    ' value 1 (10 after the division below), 0.2 lots and balance 10000, that is
                    ' 500 × 2 = 1000, or 10%.
                    pipDistance = (CDbl(txtAsk.Text) - CDbl(txtStopLoss.Text)) * 10 ^ MyDigits
                ElseIf GetOrderType() = Op.Sell Then
                    pipDistance = (CDbl(txtStopLoss.Text) - CDbl(txtBid.Text)) * 10 ^ MyDigits
                End If
                pipDistance = Math.Round(pipDistance, 2)

                ' A lot size that does not parse leaves lotSize at 0, so the risk comes out as 0.
                Double.TryParse(txtLotSize.Text, lotSize)
                tickValue = RootManager.Instance.DataManager.MetaTrader.MarketInfo(Symbol, InfoMode.TickValue)
                tickValue /= 0.1
                riskPerPip = tickValue * lotSize
                riskAmount = pipDistance * riskPerPip
                ' A zero balance gives Infinity, and CDec then throws into the Catch below,
                ' which lowers the flag again.
                riskPercent = riskAmount / RootManager.Instance.DataManager.MetaTrader.AccountBalance * 100

                ' The flag is set around the write so the ValueChanged handler sees it and skips
                ' recalculating the lot size.
                _isUpdatingRisk = True
                numRisk.Value = CDec(riskPercent)
                _isUpdatingRisk = False
            Else
                If eSCi1JTbFA Then
                    Me.Text = ""
                End If
            End If
        Catch ex As Exception
            _isUpdatingRisk = False
            Log.Instance.LogError(ex, "frmNewTrade", "")
        End Try
    End Sub

#If False Then ' Left out: 004's enHelpTopic has no NewTrade topic (Globals.OpenHelp opens it by name).
    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowHelp(enHelpTopic.NewTrade)
    End Sub
#End If
End Class
