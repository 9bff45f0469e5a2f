Imports GARRATOR.Base

Partial Public Class frmTradeManager
    Inherits Telerik.WinControls.UI.RadForm

#Region "Private variable"

    Private _Manager As GARRATOR.Base.TradeManager

    Private _IsUserForceEditLots As Boolean
    Private _UserForceEditLots As Double
    Private _UserForceEditCurrency As String
    Private _UserForceEditDefaultLots As Double

#End Region

#Region "Private methods"

    ''' <summary>
    ''' сохраняем настройки сделки
    ''' </summary>
    Private Sub Apply_Click(ByVal sender As Object, ByVal p As EventArgs)

        If Not Me.ValidateForm() Then
            Return
        End If

        ' This is set before the fields are filled. A modal form closes only after this handler
        ' returns, so every field below is written first.
        Me.DialogResult = Windows.Forms.DialogResult.Yes

        If _Manager Is Nothing Then
            _Manager = New GARRATOR.Base.TradeManager()
        End If

        With _Manager

            .MagicNumber = Me.seMagicNumber.Value

            ' стоп-лосс
            If Me.chkStopLoss.Checked Then
                .StopLossEnabled = True
                .StopLossPips = CInt(Me.tbStopLoss.Text)
            Else
                .StopLossEnabled = False
                .StopLossPips = 0
            End If

            ' уровень 1
            If Me.chkLevel1.Checked Then
                .Level1Enabled = True
                ' An empty box leaves Level1Pips at its loaded value. Only text that fails to
                ' convert resets it to 0.
                If Me.tbLevel1Pips.Text <> "" Then
                    Try
                        .Level1Pips = CInt(Replace(Me.tbLevel1Pips.Text, "", ""))
                    Catch ex As Exception
                        .Level1Pips = 0
                    End Try
                End If
                Try
                    ' Val reads only the leading number, with a period as the decimal separator,
                    ' so "0.5x" gives 0.5 and empty text gives 0.
                    .Level1Lots = Val(Me.tbLevel1Lots.Text)
                Catch ex As Exception
                    .Level1Lots = 0
                End Try
                Try
                    ' Unlike pips and lots, a stop loss that does not convert switches the whole
                    ' level off.
                    .Level1StopLoss = CInt(Me.tbLevel1StopLoss.Text)
                Catch ex As Exception
                    .Level1StopLoss = 0
                    .Level1Enabled = False
                End Try
            Else
                ' An unchecked level is fully zeroed, so no loaded values stay behind.
                .Level1Enabled = False
                .Level1StopLoss = 0
                .Level1Lots = 0
                .Level1Pips = 0
            End If

            ' уровень 2
            If Me.chkLevel2.Checked Then
                .Level2Enabled = True
                If Me.tbLevel2Pips.Text <> "" Then
                    Try
                        .Level2Pips = CInt(Replace(Me.tbLevel2Pips.Text, "", ""))
                    Catch ex As Exception
                        .Level2Pips = 0
                    End Try
                End If
                Try
                    .Level2Lots = CDbl(Me.tbLevel2Lots.Text)
                Catch ex As Exception
                    .Level2Lots = 0
                End Try
                Try
                    .Level2StopLoss = CInt(Me.tbLevel2StopLoss.Text)
                Catch ex As Exception
                    .Level2StopLoss = 0
                    .Level2Enabled = False
                End Try
            Else
                .Level2Enabled = False
                .Level2StopLoss = 0
                .Level2Lots = 0
                .Level2Pips = 0
            End If

            ' уровень 3
            If Me.chkLevel3.Checked Then
                .Level3Enabled = True
                If Me.tbLevel3Pips.Text <> "" Then
                    Try
                        .Level3Pips = CInt(Replace(Me.tbLevel3Pips.Text, "", ""))
                    Catch ex As Exception
                        .Level3Pips = 0
                    End Try
                End If
                Try
                    .Level3Lots = CDbl(Me.tbLevel3Lots.Text)
                Catch ex As Exception
                    .Level3Lots = 0
                End Try
                Try
                    .Level3StopLoss = CInt(Me.tbLevel3StopLoss.Text)
                Catch ex As Exception
                    .Level3StopLoss = 0
                    .Level3Enabled = False
                End Try
            Else
                .Level3Enabled = False
                .Level3StopLoss = 0
                .Level3Lots = 0
                .Level3Pips = 0
            End If

            ' уровень 4
            If Me.chkLevel4.Checked Then
                .Level4Enabled = True
                If Me.tbLevel4Pips.Text <> "" Then
                    Try
                        .Level4Pips = CInt(Replace(Me.tbLevel4Pips.Text, "", ""))
                    Catch ex As Exception
                        .Level4Pips = 0
                    End Try
                End If
                Try
                    .Level4Lots = CDbl(Me.tbLevel4Lots.Text)
                Catch ex As Exception
                    .Level4Lots = 0
                End Try
                Try
                    .Level4StopLoss = CInt(Me.tbLevel4StopLoss.Text)
                Catch ex As Exception
                    .Level4StopLoss = 0
                    .Level4Enabled = False
                End Try
            Else
                .Level4Enabled = False
                .Level4StopLoss = 0
                .Level4Lots = 0
                .Level4Pips = 0
            End If

            ' трейлинг-стоп
            If Me.chkTrailingStop.Checked Then
                .TrailingStopEnabled = True
                Dim _TrailingStep As Integer = 0
                Dim _TrailingStart As Integer = 0

                ' If either value fails to convert, the trailing stop is disabled. Both values are
                ' still written below, with 0 for the failed one.
                Try
                    _TrailingStart = CInt(Me.tbTrailingStart.Text)
                Catch ex As Exception
                    .TrailingStopEnabled = False
                End Try

                Try
                    _TrailingStep = CInt(Me.tbTrailingStep.Text)
                Catch ex As Exception
                    .TrailingStopEnabled = False
                End Try

                .TrailingStep = _TrailingStep
                .TrailingStart = _TrailingStart
            Else
                .TrailingStopEnabled = False
                .TrailingStep = 0
                .TrailingStart = 0
            End If

            ' безубыток
            If Me.chkBreakEven.Checked Then
                .BreakEvenEnabled = True
                .BreakEvenPips = CInt(Me.tbBreakEvenPips.Text)
                .BreakEvenLockPips = CInt(Me.tbBreakEvenLock.Text)
            Else
                ' Only the flag is cleared. The pips and lock values keep what they held.
                .BreakEvenEnabled = False
            End If

            ' закрытие по времени
            If Me.chkCloseAfter.Checked Then
                .CloseAfterEnabled = True
                .CloseAfterHours = CInt(Me.tbCloseAfterHours.Text)
                .CloseAfterMinutes = CInt(Me.tbCloseAfterMinutes.Text)
            Else
                ' Hours and minutes keep their previous values when this is switched off.
                .CloseAfterEnabled = False
            End If

        End With

    End Sub

    Private Sub Cancel_Click(ByVal Sender As Object, ByVal P As EventArgs)
        ' Closing without setting a result leaves a modal dialog's result as Cancel, so a caller
        ' checking for Yes sees nothing applied.
        Me.Close()
    End Sub

    ''' <summary>
    ''' загрузка настроек по валюте
    ''' </summary>
    Private Sub LoadTradeManager(ByVal e As String)
        ' _Manager must be replaced before the call below, which reads its step and unit settings
        ' for the new pair. DirectCast throws InvalidCastException if another type comes back.
        _Manager = DirectCast(Functions.GetTradeManager(e), GARRATOR.Base.TradeManager)

        ' When lots are not preconfigured, the form switches to manual mode and recomputes from
        ' the _UserForceEdit values.
        If Me.IsPreconfiguredLots = False Then
            Me.TradeManagerLoadMode = GARRATOR.Base.enTradeManagerFormLoadMode.Manual
            RadServerTradeManager_OnCalculateCompleted(_UserForceEditLots, _UserForceEditCurrency, _UserForceEditDefaultLots, _Manager.LevelStep, _Manager.ProfitOrderStep, _Manager.LossOrderStep, _Manager.LotUnits)
        End If

    End Sub

    ''' <summary>
    ''' когда меняем валюту лота
    ''' </summary>
    Private Sub ChangeTradeCurrency(ByVal Sender As Object, ByVal P As EventArgs)
        ' Pairs are reloaded only while the user is editing lots. An empty currency is ignored.
        If _IsUserForceEditLots Then
            If Me.clCurrency.Text <> String.Empty Then
                Me.LoadTradeManager(Me.clCurrency.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' пересчет оставшихся лотов
    ''' </summary>
    Private Sub DoCalculateTrade()
        ' Decimal keeps the subtraction exact. 1.0 minus 0.3, 0.3, 0.3 and 0.1 gives exactly 0,
        ' where Double would leave a tiny nonzero remainder.
        Dim _Level1Lots As Decimal
        Dim _Level2Lots As Decimal
        Dim _Level3Lots As Decimal
        Dim _Level4Lots As Decimal
        Dim _RemainingLots As Decimal

        _RemainingLots = CDec(Me.TotalLots)

        ' Empty or non-numeric lot text counts as 0, so partial input never stops the
        ' recalculation.
        Try
            _Level1Lots = CDec(Me.tbLevel1Lots.Text)
        Catch ex As Exception
            _Level1Lots = 0
        End Try

        Try
            _Level2Lots = CDec(Me.tbLevel2Lots.Text)
        Catch ex As Exception
            _Level2Lots = 0
        End Try

        Try
            _Level3Lots = CDec(Me.tbLevel3Lots.Text)
        Catch ex As Exception
            _Level3Lots = 0
        End Try

        Try
            _Level4Lots = CDec(Me.tbLevel4Lots.Text)
        Catch ex As Exception
            _Level4Lots = 0
        End Try

        _RemainingLots = _RemainingLots - _Level1Lots
        _RemainingLots = _RemainingLots - _Level2Lots
        _RemainingLots = _RemainingLots - _Level3Lots
        _RemainingLots = _RemainingLots - _Level4Lots

        Me.lblRemainingLots.Text = _RemainingLots.ToString

        ' Zero means all lots are assigned and still shows green. For example, a 1.0 total with
        ' 0.5, 0.3 and 0.3 assigned shows -0.1 in red.
        If _RemainingLots >= 0 Then
            Me.lblRemainingLots.ForeColor = Color.Green
        Else
            Me.lblRemainingLots.ForeColor = Color.Red
        End If
    End Sub

    Private Sub tbLevel1Lots_TextChanged(ByVal Sender As Object, ByVal P As EventArgs)
        ' Typing lots turns the level on, but clearing the box never turns it off. The remainder
        ' is recomputed on every keystroke.
        If Len(Me.tbLevel1Lots.Text) > 0 Then
            Me.chkLevel1.Checked = True
        End If
        Me.DoCalculateTrade()
    End Sub

    Private Sub tbLevel2Lots_TextChanged(ByVal Sender As Object, ByVal P As EventArgs)
        If Len(Me.tbLevel2Lots.Text) > 0 Then
            Me.chkLevel2.Checked = True
        End If
        Me.DoCalculateTrade()
    End Sub

#End Region

End Class
