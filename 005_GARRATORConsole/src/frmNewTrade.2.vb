' Collects a new trade's symbol, order type, lot size, stop loss, take profit, comment, magic
' number and optional pending price, then fills mOrder on submit and closes with DialogResult.Yes.
' A timer's Elapsed handler moves onto the UI thread and refreshes ask, bid, spread and pip value
' from MetaTrader market info. Text and toggle handlers call UpdateAll. mSetSizeMode decides which
' way sizing flows: lot size is derived from the risk control, or the risk percent is derived from
' the typed lots. The timer is shared between the refresh handler, which stops it on failure, and
' Submit, which disposes it.
Option Strict Off
Imports Telerik.WinControls.UI
Imports GARRATOR.Base
Imports Telerik.WinControls
Imports MetaTraderApi

Partial Public Class frmNewTrade
  Inherits RadForm

#Region "Declarations"
  ''' <summary>
  ''' When set, edits to lots or stop loss also change the form title.
  ''' </summary>
  Private mIsLock As Boolean
  ''' <summary>
  ''' Drives the quote refresh; it is stopped after any refresh error and disposed after a
  ''' successful submit.
  ''' </summary>
  Private mInfoTimer As System.Timers.Timer

  Public Property Symbols As List(Of String)

  ''' <summary>
  ''' Risk means the lot size follows numRisk; StaticLots means lots are typed and the risk percent
  ''' follows them.
  ''' </summary>
  Private mSetSizeMode As enNewTradeSetSizeMode

  Public ReadOnly Property Order As Base.Order
    Get
      Return mOrder
    End Get
  End Property

  ''' <summary>
  ''' While True, the lots and stop-loss text handlers return at once.
  ''' </summary>
  Private mIsLoading As Boolean

#End Region

  Public ReadOnly Property Symbol As String
    Get
      ' Any failure while reading the selection, such as nothing being selected, yields an empty
      ' string, which Submit rejects.
      Try
        Dim item As RadListDataItem = Me.cboSymbol.SelectedItem
        Return item.Value
      Catch ex As Exception
        Return ""
      End Try
    End Get
  End Property

  Public ReadOnly Property MyPoint As Double
    Get
      Dim pt As Double
      Dim point As Double
      ' If the lookup throws, point stays 0 and 0 is returned.
      Try
        point = RootManager.Instance.DataManager.MetaTrader.MarketInfo(Me.Symbol, InfoMode.POINT)
      Catch ex As Exception
      End Try

      ' Fractional-pip quotes are scaled up one place, so a point of 0.00001 reports 0.0001 and
      ' 0.001 reports 0.01.
      If point = 0.00001 Then
        pt = 0.0001
      ElseIf point = 0.001 Then
        pt = 0.01
      Else
        pt = point
      End If
      Return pt
    End Get
  End Property

  Public ReadOnly Property MyDigits As Double
    Get
      Dim p As Double
      Dim digits As Double
      Try
        digits = RootManager.Instance.DataManager.MetaTrader.MarketInfo(Me.Symbol, InfoMode.DIGITS)
      Catch ex As Exception
      End Try

      ' Same scaling as MyPoint: 5 digits gives 4 and 3 gives 2, and a failed lookup gives 0.
      If digits = 5 Then
        p = 4
      ElseIf digits = 3 Then
        p = 2
      Else
        p = digits
      End If
      Return p
    End Get
  End Property

  Private Sub btnCancel_Click(sender As Object, e As EventArgs)
    Me.Close()
  End Sub

  ''' <summary>
  ''' The timer is stopped and disposed only once the checks pass and the order is taken; a submit
  ''' that fails validation leaves the quotes refreshing.
  ''' </summary>
  Private Sub Submit(sender As Object, e As EventArgs)
    Dim sl As Double
    Dim tp As Double
    Dim isSLValue As Boolean
    Dim isTPValue As Boolean
    Try
      ' Each check clears res instead of returning, so one attempt can show several messages; the
      ' order is filled only if every check passes.
      Dim res As Boolean = True
      If Me.Symbol = String.Empty Then res = False

      Dim lots As Double
      Try
        lots = Double.Parse(Me.txtLotSize.Text)
      Catch ex As Exception
        res = False
        MsgBox(StringTable.Get(136740), MsgBoxStyle.OkOnly)
      End Try

      ' Having no order type selected fails silently, with no message.
      If Me.rdoMarketBuy.ToggleState <> Enumerations.ToggleState.On And
        Me.rdoMarketSell.ToggleState <> Enumerations.ToggleState.On And
        Me.rdoBuyLimit.ToggleState <> Enumerations.ToggleState.On And
        Me.rdoBuyStop.ToggleState <> Enumerations.ToggleState.On And
        Me.rdoSellLimit.ToggleState <> Enumerations.ToggleState.On And
        Me.rdoSellStop.ToggleState <> Enumerations.ToggleState.On Then res = False

      If Me.rdoPending.ToggleState = Enumerations.ToggleState.On Then
        If Me.rdoBuyLimit.ToggleState <> Enumerations.ToggleState.On And
          Me.rdoBuyStop.ToggleState <> Enumerations.ToggleState.On And
          Me.rdoSellLimit.ToggleState <> Enumerations.ToggleState.On And
          Me.rdoSellStop.ToggleState <> Enumerations.ToggleState.On Then
          res = False
          MessageBox.Show(StringTable.Get(136794), StringTable.Get(136906), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        Try
          ' Parsed here only to validate it; the value is read again when OpenPrice is set.
          Double.Parse(Me.txtPendingOrderPrice.Text)
        Catch ex As Exception
          res = False
          MessageBox.Show(StringTable.Get(136938), StringTable.Get(137042), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
      End If

      ' Unparsable take-profit or stop-loss text is not an error; the order simply keeps its
      ' existing TPPrice or SLPrice.
      Try
        tp = CDbl(Me.txtTakeProfit.Text)
        isTPValue = True
      Catch ex As Exception
        isTPValue = False
      End Try

      Try
        sl = CDbl(Me.txtStopLoss.Text)
        isSLValue = True
      Catch ex As Exception
        isSLValue = False
      End Try

      If res Then
        With Me.mOrder
          .Symbol = Me.cboSymbol.Text
          .Lots = CDbl(Me.txtLotSize.Text)
          .OrderComment = Me.txtComment.Text
          Try
            ' A non-integer magic number falls back to 0.
            .MagicNumber = CInt(Me.txtMagicNumber.Text)
          Catch ex As Exception
            .MagicNumber = 0
          End Try

          If isSLValue Then
            .SLPrice = sl
          End If
          If isTPValue Then
            .TPPrice = tp
          End If
          .TradeType = Me.GetOrderType()
          ' Only pending types get OpenPrice from the text box; market orders keep whatever mOrder
          ' already holds.
          If .TradeType = Op.BUYLIMIT Or .TradeType = Op.BUYSTOP Or
          .TradeType = Op.SELLLIMIT Or .TradeType = Op.SELLSTOP Then .OpenPrice = CDbl(Me.txtPendingOrderPrice.Text)
        End With
        mInfoTimer.Stop()
        mInfoTimer.Dispose()
        Me.DialogResult = DialogResult.Yes
        Me.Close()
      End If
    Catch ex As Exception
      ' On an unexpected error it is logged and the form stays open with the timer still running.
      Log.Instance.LogError(ex, "frmNewTrade.Submit", StringTable.Get(137074))
    End Try
  End Sub

  Private Sub _infoTimer_Elapsed(sender As Object, e As System.EventArgs)
    ' System.Timers.Timer raises Elapsed on a worker thread, so the handler re-invokes itself on
    ' the UI thread before it touches controls.
    If Me.InvokeRequired Then
      Me.Invoke(New myCallInvokeOnInit(AddressOf _infoTimer_Elapsed), sender, e)
    Else
      Try
        If cboSymbol.SelectedItem.Text <> String.Empty Then

          Dim ask As Double
          Dim bid As Double
          Dim digits As Double
          Dim spread As Double

          Dim accountCurrency As String = ""

          ' If any lookup throws, the timer stops but display still continues, showing the values
          ' read so far and zeros for the rest.
          Try
            ask = RootManager.Instance.DataManager.MetaTrader.MarketInfo(Me.Symbol, InfoMode.ASK)
            bid = RootManager.Instance.DataManager.MetaTrader.MarketInfo(Me.Symbol, InfoMode.BID)
            digits = RootManager.Instance.DataManager.MetaTrader.MarketInfo(Me.Symbol, InfoMode.DIGITS)
            spread = RootManager.Instance.DataManager.MetaTrader.MarketInfo(Me.Symbol, InfoMode.SPREAD)
            accountCurrency = RootManager.Instance.DataManager.Account.AccountCurrency
          Catch ex As Exception
            If Me.mInfoTimer IsNot Nothing Then
              Me.mInfoTimer.Stop()
              Me.mInfoTimer.Enabled = False
            End If
          End Try

          Me.txtAsk.Text = ask.ToString
          Me.txtBid.Text = bid.ToString
          ' The spread is converted from points to pips for 5- and 3-digit symbols, so a spread of
          ' 15 points shows as 1.5.
          If digits = 5 Then
            digits = 4
            spread /= 10
          ElseIf digits = 3 Then
            digits = 2
            spread /= 10
          End If
          Me.txtSpread.Text = FormatNumber(spread.ToString, 1)

          Me.UpdatePipValue(Me.Symbol, accountCurrency)

        End If

      Catch ex1 As MT4DisconnectedException
        ' A disconnection or any other failure stops the timer, which ends the periodic refresh.
        If Me.mInfoTimer IsNot Nothing Then
          Me.mInfoTimer.Stop()
          Me.mInfoTimer.Enabled = False
        End If
      Catch ex As Exception
        If Me.mInfoTimer IsNot Nothing Then
          Me.mInfoTimer.Stop()
          Me.mInfoTimer.Enabled = False
        End If
      End Try
    End If
  End Sub

  Private Sub cbSymbol_StateChanged(sender As Object, e As Telerik.WinControls.UI.StateChangedEventArgs)
    Me.SetTitle(StringTable.Get(137132))
    Me.UpdateAll()
  End Sub

  Private Sub rbSell_StateChanged(sender As Object, e As Telerik.WinControls.UI.StateChangedEventArgs)
    Me.SetTitle(StringTable.Get(137184))
    Me.UpdateAll()
  End Sub

  Private Sub rbBuy_StateChanged(sender As Object, e As Telerik.WinControls.UI.StateChangedEventArgs)

  End Sub

  Private Sub rbSetSize_PercentOfAccount_StateChanged(sender As Object, e As Telerik.WinControls.UI.StateChangedEventArgs)

    ' Switching to Risk recomputes lots at once and locks the lot box; switching back leaves the
    ' current lots editable.
    If Me.rdoRisk.ToggleState = Enumerations.ToggleState.On Then
      Me.mSetSizeMode = enNewTradeSetSizeMode.Risk

      Me.CalculateLotSize()

      Me.numRisk.Enabled = True
      Me.txtLotSize.Enabled = False
    Else
      Me.mSetSizeMode = enNewTradeSetSizeMode.StaticLots

      Me.numRisk.Enabled = False
      Me.txtLotSize.Enabled = True
    End If
  End Sub

  Private Sub AddInfoLine(text As String)
    ' Inserts at index 0 so the newest line appears on top.
    Me.lstEvents.Items.Insert(0, text)
  End Sub

  Private Sub txtLots_TextChanged(sender As Object, e As EventArgs)
    If mIsLoading Then Exit Sub

    If mIsLock Then
      Me.SetTitle(StringTable.Get(137238))
    End If
    Me.UpdateAll()
  End Sub

  Private Sub txtSLPrice_TextChanged(sender As Object, e As EventArgs)
    If mIsLoading Then Exit Sub

    If mIsLock Then
      Me.SetTitle(StringTable.Get(137294))
    End If
    Me.UpdateAll()

    ' After the refresh, the stop-loss distance feeds whichever side of the sizing is derived in
    ' the current mode.
    If mSetSizeMode = enNewTradeSetSizeMode.StaticLots Then
      Me.UpdateRiskPercent()
    ElseIf mSetSizeMode = enNewTradeSetSizeMode.Risk Then
      Me.CalculateLotSize()
    End If
  End Sub

  Private Sub txtSLPrice_KeyPress(sender As Object, e As KeyPressEventArgs)
    Try
      ' When the stop loss reads zero and nothing is selected, the caret moves past the first
      ' character. Text that cannot be read as a number throws, and the exception is ignored.
      If CDec(txtStopLoss.Text) = 0 And txtStopLoss.SelectedText = "" Then
        txtStopLoss.SelectionStart = 1
      End If
    Catch ex As Exception
    End Try
  End Sub

End Class
