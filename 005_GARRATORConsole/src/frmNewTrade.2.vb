Option Strict Off
Imports Telerik.WinControls.UI
Imports GARRATOR.Base
Imports Telerik.WinControls
Imports MetaTraderApi

Partial Public Class frmNewTrade
  Inherits RadForm

#Region "Declarations"
  Private mIsLock As Boolean
  Private mInfoTimer As System.Timers.Timer

  Public Property Symbols As List(Of String)

  Private mSetSizeMode As enNewTradeSetSizeMode

  Public ReadOnly Property Order As Base.Order
    Get
      Return mOrder
    End Get
  End Property

  Private mIsLoading As Boolean

#End Region

  Public ReadOnly Property Symbol As String
    Get
      Try
        Dim item As RadListDataItem = Me.cbSymbol.SelectedItem
        Return item.Value
      Catch ex As Exception
        ' No selection gives an empty string instead of an error.
        Return ""
      End Try
    End Get
  End Property

  Public ReadOnly Property MyPoint As Double
    Get
      Dim pt As Double
      Dim point As Double
      Try
        point = Me._frmMain.MT4Account.MarketInfo(Me.Symbol, InfoMode.MODE_POINT)
      Catch ex As Exception
      End Try

      ' Fractional-pip quotes are mapped to the pip size, e.g. point 0.00001 gives 0.0001. If the
      ' query fails, this returns 0.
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
        digits = Me._frmMain.MT4Account.MarketInfo(Me.Symbol, InfoMode.MODE_DIGITS)
      Catch ex As Exception
      End Try

      ' Same mapping for digits, e.g. 5 gives 4; 0 if the query fails.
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
    Me.CloseGUI()
  End Sub

  ''' <summary>
  ''' The timer is stopped and disposed on every submit, before any check, including one that then
  ''' fails validation.
  ''' </summary>
  Private Sub Submit(sender As Object, e As EventArgs)
    Dim sl As Double
    Dim tp As Double
    Dim isSLValue As Boolean
    Dim isTPValue As Boolean
    Try
      mInfoTimer.Stop()
      mInfoTimer.Dispose()

      Dim res As Boolean = True
      ' An empty symbol fails validation silently; only the lots and pending-order checks show a
      ' message.
      If Me.Symbol = String.Empty Then res = False

      Dim lots As Double
      Try
        lots = Double.Parse(Me.txtLots.Text)
      Catch ex As Exception
        res = False
        MsgBox(StringTable.GetText(136740), MsgBoxStyle.OkOnly)
      End Try

      ' At least one of the six order-type buttons must be on, otherwise validation fails without
      ' a message.
      If Me.rbBuy.ToggleState <> Enumerations.ToggleState.On And
        Me.rbSell.ToggleState <> Enumerations.ToggleState.On And
        Me.rbBuyLimit.ToggleState <> Enumerations.ToggleState.On And
        Me.rbBuyStop.ToggleState <> Enumerations.ToggleState.On And
        Me.rbSellLimit.ToggleState <> Enumerations.ToggleState.On And
        Me.rbSellStop.ToggleState <> Enumerations.ToggleState.On Then res = False

      If Me.rbPendingOrder.ToggleState = Enumerations.ToggleState.On Then
        If Me.rbBuyLimit.ToggleState <> Enumerations.ToggleState.On And
          Me.rbBuyStop.ToggleState <> Enumerations.ToggleState.On And
          Me.rbSellLimit.ToggleState <> Enumerations.ToggleState.On And
          Me.rbSellStop.ToggleState <> Enumerations.ToggleState.On Then
          res = False
          MessageBox.Show(StringTable.GetText(136794), StringTable.GetText(136906), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        Try
          ' The value is only checked for parsing here; it is parsed again below when stored on
          ' the order.
          Double.Parse(Me.txtOpenPrice.Text)
        Catch ex As Exception
          res = False
          MessageBox.Show(StringTable.GetText(136938), StringTable.GetText(137042), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
      End If

      ' SL and TP are optional: text that does not parse leaves the order's existing SL or TP
      ' value as it was.
      Try
        tp = CDbl(Me.txtTPPrice.Text)
        isTPValue = True
      Catch ex As Exception
        isTPValue = False
      End Try

      Try
        sl = CDbl(Me.txtSLPrice.Text)
        isSLValue = True
      Catch ex As Exception
        isSLValue = False
      End Try

      If res Then
        With Me.mOrder
          ' The combo's display text is stored, not the selected item's Value used by the Symbol
          ' property.
          .Symbol = Me.cbSymbol.Text
          .Lots = CDbl(Me.txtLots.Text)
          .OrderComment = Me.txtComment.Text
          Try
            .MagicNumber = CInt(Me.txtOrderNumber.Text)
          Catch ex As Exception
            .MagicNumber = 0
          End Try

          ' TryParse runs last, so its result wins over CInt; for text it cannot parse, such as
          ' "12.7", it sets 0.
          Integer.TryParse(Me.txtOrderNumber.Text, .MagicNumber)

          If isSLValue Then
            .SLPrice = sl
          End If
          If isTPValue Then
            .TPPrice = tp
          End If
          .TradeType = Me.getOp()
          ' Open price is only copied for the four pending types; market orders keep the order's
          ' existing value.
          If .TradeType = Op.OP_BUYLIMIT Or .TradeType = Op.OP_BUYSTOP Or
          .TradeType = Op.OP_SELLLIMIT Or .TradeType = Op.OP_SELLSTOP Then .OpenPrice = CDbl(Me.txtOpenPrice.Text)
        End With
        ' DialogResult is set before closing so the caller can read Order.
        Me.DialogResult = DialogResult.Yes
        Me.CloseGUI()
      End If
    Catch ex As Exception
      ErrorHandler.ShowError(System.Reflection.MethodBase.GetCurrentMethod(), ex, StringTable.GetText(137074), "")
    End Try
  End Sub

  Private Sub _infoTimer_Elapsed(sender As Object, e As System.EventArgs)
    ' System.Timers.Timer raises Elapsed on a pool thread, so the handler re-enters itself on the
    ' UI thread.
    If Me.InvokeRequired Then
      Me.Invoke(New InfoTimerElapsedCallback(AddressOf _infoTimer_Elapsed), sender, e)
    Else
      Try
        If cbSymbol.SelectedItem.Text <> String.Empty Then

          Dim ask As Double
          Dim bid As Double
          Dim digits As Double
          Dim spread As Double

          Dim accountCurrency As String = ""

          Try
            ask = _frmMain.MT4Account.MarketInfo(Me.Symbol, InfoMode.MODE_ASK)
            bid = _frmMain.MT4Account.MarketInfo(Me.Symbol, InfoMode.MODE_BID)
            digits = _frmMain.MT4Account.MarketInfo(Me.Symbol, InfoMode.MODE_DIGITS)
            spread = _frmMain.MT4Account.MarketInfo(Me.Symbol, InfoMode.MODE_SPREAD)
            accountCurrency = _frmMain.MT4Account.AccountCurrency
          Catch ex As Exception
            ' Any query failure stops the refresh; the fields left at 0 are still written to the
            ' labels below.
            If Me.mInfoTimer IsNot Nothing Then
              Me.mInfoTimer.Stop()
              Me.mInfoTimer.Enabled = False
            End If
          End Try

          Me.lbPointSymbol.Text = ask.ToString
          Me.lbBidSymbol.Text = bid.ToString
          ' Five- and three-digit quotes count spread in tenths of a pip, e.g. 15 points shows as
          ' 1.5.
          If digits = 5 Then
            digits = 4
            spread /= 10
          ElseIf digits = 3 Then
            digits = 2
            spread /= 10
          End If
          Me.lbSpread.Text = FormatNumber(spread.ToString, 1)

          Me.UpdatePipValue(Me.Symbol, accountCurrency)

        End If

      Catch ex1 As MT4DisconnectedException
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
    Me.SetTitle(StringTable.GetText(137132))
    Me.cbSymbol_SelectedItemChanged()
  End Sub

  Private Sub rbSell_StateChanged(sender As Object, e As Telerik.WinControls.UI.StateChangedEventArgs)
    Me.SetTitle(StringTable.GetText(137184))
    Me.cbSymbol_SelectedItemChanged()
  End Sub

  Private Sub rbBuy_StateChanged(sender As Object, e As Telerik.WinControls.UI.StateChangedEventArgs)

  End Sub

  Private Sub rbSetSize_PercentOfAccount_StateChanged(sender As Object, e As Telerik.WinControls.UI.StateChangedEventArgs)

    If Me.rbSetSize_PercentOfAccount.ToggleState = Enumerations.ToggleState.On Then
      Me.mSetSizeMode = enNewTradeSetSizeMode.PercentOfAccount

      ' The lot size is recalculated from the percentage before lots entry is disabled.
      Me.CalculateLot()

      Me.txtTradeSize.Enabled = True
      Me.txtLots.Enabled = False
    Else
      Me.mSetSizeMode = enNewTradeSetSizeMode.Lots

      Me.txtTradeSize.Enabled = False
      Me.txtLots.Enabled = True
    End If
  End Sub

  Private Sub AddInfoLine(text As String)
    Me.lstInfo.Items.Insert(0, text)
  End Sub

  Private Sub txtLots_TextChanged(sender As Object, e As EventArgs)
    ' Skips recalculation while the form is filling its fields.
    If mIsLoading Then Exit Sub

    If mIsLock Then
      Me.SetTitle(StringTable.GetText(137238))
    End If
    Me.CalculateValues()
  End Sub

  Private Sub txtSLPrice_TextChanged(sender As Object, e As EventArgs)
    If mIsLoading Then Exit Sub

    If mIsLock Then
      Me.SetTitle(StringTable.GetText(137294))
    End If
    Me.CalculateValues()

    ' The size field the user is not editing is the one recomputed from the new stop loss.
    If mSetSizeMode = enNewTradeSetSizeMode.Lots Then
      Me.CalculatePercent()
    ElseIf mSetSizeMode = enNewTradeSetSizeMode.PercentOfAccount Then
      Me.CalculateLot()
    End If
  End Sub

  Private Sub txtSLPrice_KeyPress(sender As Object, e As KeyPressEventArgs)
    Try
      ' While the default value is shown with no selection, the caret moves after the first
      ' character; text that cannot be converted is ignored.
      If CDec(txtSLPrice.Text) = txtSLPrice.DefaultValue And txtSLPrice.SelectedText = "" Then
        txtSLPrice.SelectionStart = 1
      End If
    Catch ex As Exception
    End Try
  End Sub

End Class
