Imports GARRATOR.Base

Partial Public Class frmTradeManager
    Inherits Telerik.WinControls.UI.RadForm

#Region "Private variable"

    Private _Manager As GARRATOR.Base.TradeManager

    ''' <summary>
    ''' When True, a change of trade currency reloads the profile named in cboProfile. Otherwise
    ''' ChangeTradeCurrency does nothing.
    ''' </summary>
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

        ' Returning here leaves DialogResult unset, so the form stays open for the user to correct
        ' the input.
        If Not Me.ValidateForm() Then
            Return
        End If

        ' On a modally shown form, setting DialogResult makes it close once this handler returns.
        ' The settings below are still written first, so the caller sees them filled in.
        Me.DialogResult = Windows.Forms.DialogResult.Yes

        If Me.TradeManager Is Nothing Then
            ' With no profile loaded yet, the settings go into a fresh TradeManager instead of
            ' being dropped.
            Me.TradeManager = New GARRATOR.Base.TradeManager()
        End If

        With Me.TradeManager

#If False Then ' 004's TradeManager has no magic number.
            .MagicNumber = Me.seMagicNumber.Value
#End If

            ' стоп-лосс
#If False Then ' 004's TradeManager has no stop loss of its own (its hard stop loss has no property).
            If Me.chkStopLoss.Checked Then
                .StopLossEnabled = True
                .StopLossPips = CInt(Me.tbStopLoss.Text)
            Else
                .StopLossEnabled = False
                .StopLossPips = 0
            End If
#End If

            ' уровень 1
            If Me.RadChkTP1.Checked Then
                .UseTP1 = True
                ' An empty trigger box leaves TP1PipsUpTrigger as the loaded profile had it. A
                ' non-numeric entry stores 0.
                If Me.txtPipsUp1.Text <> "" Then
                    Try
                        .TP1PipsUpTrigger = CInt(Replace(Me.txtPipsUp1.Text, "", ""))
                    Catch ex As Exception
                        .TP1PipsUpTrigger = 0
                    End Try
                End If
                Try
                    ' Read with the current culture, as levels 2-4 and the lots shown are.
                    .TP1LotSize = CDbl(Me.txtLots1.Text)
                Catch ex As Exception
                    ' The level stays enabled with a zero lot size when the text does not convert.
                    ' For example, "abc" gives UseTP1 True and TP1LotSize 0.
                    .TP1LotSize = 0
                End Try
#If False Then ' 004's TradeManager has no stop loss per level (its stop moves are separate).
                Try
                    .Level1StopLoss = CInt(Me.tbLevel1StopLoss.Text)
                Catch ex As Exception
                    .Level1StopLoss = 0
                    .UseTP1 = False
                End Try
#End If
            Else
                ' An unticked level is zeroed, so a profile's old lot size and trigger do not
                ' carry over once it is disabled.
                .UseTP1 = False
#If False Then
                .Level1StopLoss = 0
#End If
                .TP1LotSize = 0
                .TP1PipsUpTrigger = 0
            End If

            ' уровень 2
            If Me.RadChkTP2.Checked Then
                .UseTP2 = True
                ' Same handling as level 1: an empty box keeps the previous trigger, and an
                ' unparsable one stores 0.
                If Me.txtPipsUp2.Text <> "" Then
                    Try
                        .TP2PipsUpTrigger = CInt(Replace(Me.txtPipsUp2.Text, "", ""))
                    Catch ex As Exception
                        .TP2PipsUpTrigger = 0
                    End Try
                End If
                Try
                    .TP2LotSize = CDbl(Me.txtLots2.Text)
                Catch ex As Exception
                    .TP2LotSize = 0
                End Try
#If False Then ' 004's TradeManager has no stop loss per level (its stop moves are separate).
                Try
                    .Level2StopLoss = CInt(Me.tbLevel2StopLoss.Text)
                Catch ex As Exception
                    .Level2StopLoss = 0
                    .UseTP2 = False
                End Try
#End If
            Else
                ' Unticking level 2 clears its lot size and trigger.
                .UseTP2 = False
#If False Then
                .Level2StopLoss = 0
#End If
                .TP2LotSize = 0
                .TP2PipsUpTrigger = 0
            End If

            ' уровень 3
            If Me.RadChkTP3.Checked Then
                .UseTP3 = True
                ' Level 3 follows the same pattern as levels 1 and 2.
                If Me.txtPipsUp3.Text <> "" Then
                    Try
                        .TP3PipsUpTrigger = CInt(Replace(Me.txtPipsUp3.Text, "", ""))
                    Catch ex As Exception
                        .TP3PipsUpTrigger = 0
                    End Try
                End If
                Try
                    .TP3LotSize = CDbl(Me.txtLots3.Text)
                Catch ex As Exception
                    .TP3LotSize = 0
                End Try
#If False Then ' 004's TradeManager has no stop loss per level (its stop moves are separate).
                Try
                    .Level3StopLoss = CInt(Me.tbLevel3StopLoss.Text)
                Catch ex As Exception
                    .Level3StopLoss = 0
                    .UseTP3 = False
                End Try
#End If
            Else
                ' Unticking level 3 clears its lot size and trigger.
                .UseTP3 = False
#If False Then
                .Level3StopLoss = 0
#End If
                .TP3LotSize = 0
                .TP3PipsUpTrigger = 0
            End If

            ' уровень 4
            If Me.RadChkTP4.Checked Then
                .UseTP4 = True
                ' Level 4 follows the same pattern. A blank trigger is kept, and a bad one becomes
                ' 0.
                If Me.txtPipsUp4.Text <> "" Then
                    Try
                        .TP4PipsUpTrigger = CInt(Replace(Me.txtPipsUp4.Text, "", ""))
                    Catch ex As Exception
                        .TP4PipsUpTrigger = 0
                    End Try
                End If
                Try
                    .TP4LotSize = CDbl(Me.txtLots4.Text)
                Catch ex As Exception
                    .TP4LotSize = 0
                End Try
#If False Then ' 004's TradeManager has no stop loss per level (its stop moves are separate).
                Try
                    .Level4StopLoss = CInt(Me.tbLevel4StopLoss.Text)
                Catch ex As Exception
                    .Level4StopLoss = 0
                    .UseTP4 = False
                End Try
#End If
            Else
                ' Unticking level 4 clears its lot size and trigger.
                .UseTP4 = False
#If False Then
                .Level4StopLoss = 0
#End If
                .TP4LotSize = 0
                .TP4PipsUpTrigger = 0
            End If

            ' трейлинг-стоп
            If Me.chkUseTrailingStop.Checked Then
                .UseTrail = True
                Dim _TrailingStep As Integer = 0
                Dim _TrailingStart As Integer = 0

                ' Either value failing to convert turns trailing off, but both values are still
                ' stored. For example, a trigger of "abc" and a stop of "10" give UseTrail False,
                ' TrailingStop 10 and TrailTrigger 0.
                Try
                    _TrailingStart = CInt(Me.txtTrailTrigger.Text)
                Catch ex As Exception
                    .UseTrail = False
                End Try

                Try
                    _TrailingStep = CInt(Me.txtTrailingStop.Text)
                Catch ex As Exception
                    .UseTrail = False
                End Try

                .TrailingStop = _TrailingStep
                .TrailTrigger = _TrailingStart
            Else
                .UseTrail = False
                .TrailingStop = 0
                .TrailTrigger = 0
            End If

            ' безубыток
            If Me.chkBE.Checked Then
                .UseBE = True
                ' CInt here has no fallback, unlike the level fields. Unticking break-even leaves
                ' BEAtPips at its previous value.
                .BEAtPips = CInt(Me.txtBEPips.Text)
#If False Then ' 004's break even has no lock pips.
                .BreakEvenLockPips = CInt(Me.tbBreakEvenLock.Text)
#End If
            Else
                .UseBE = False
            End If

            ' закрытие по времени
#If False Then ' 004's TradeManager has no close-after time.
            If Me.chkCloseAfter.Checked Then
                .CloseAfterEnabled = True
                .CloseAfterHours = CInt(Me.tbCloseAfterHours.Text)
                .CloseAfterMinutes = CInt(Me.tbCloseAfterMinutes.Text)
            Else
                .CloseAfterEnabled = False
            End If
#End If

            ' profile name, each level's share of the lots, stop moves
            .ProfileName = Me.txtProfileName.Text
            ' Val reads only the leading number and returns 0 when there is none, so "25%" gives
            ' 25 and "abc" gives 0. CInt then rounds half to even, so "12.5" gives 12.
            .TP1LotPercentage = CInt(Val(Me.radtxtTPLotPercent1.Text))
            .TP2LotPercentage = CInt(Val(Me.radtxtTPLotPercent2.Text))
            .TP3LotPercentage = CInt(Val(Me.radtxtTPLotPercent3.Text))
            .TP4LotPercentage = CInt(Val(Me.radtxtTPLotPercent4.Text))
            ' The stop-move fields are copied whether or not their checkboxes are ticked. A
            ' disabled move still keeps its trigger and stop-loss values.
            .UseStopMove1 = Me.chkUseStopMove1.Checked
            .StopMoveTrigger1 = CInt(Val(Me.txtStopMoveTrigger1.Text))
            .StopMoveSetStopLoss1 = CInt(Val(Me.txtStopMoveSetSL1.Text))
            .UseStopMove2 = Me.chkUseStopMove2.Checked
            .StopMoveTrigger2 = CInt(Val(Me.txtStopMoveTrigger2.Text))
            .StopMoveSetStopLoss2 = CInt(Val(Me.txtStopMoveSetSL2.Text))

        End With

    End Sub

    Private Sub Cancel_Click(ByVal Sender As Object, ByVal P As EventArgs)
        ' Closing without setting DialogResult leaves the TradeManager as it was before the form
        ' was edited.
        Me.Close()
    End Sub

    ''' <summary>
    ''' загрузка настроек по валюте
    ''' </summary>
    Private Sub LoadTradeManager(ByVal e As String)
        ' The parameter is a profile name, and the lookup result replaces the current object
        ' outright. If the lookup yields Nothing, Apply_Click later starts from a new
        ' TradeManager.
        Me.TradeManager = Globals.GetTradeManagerProfileByName(e)

#If False Then ' 004 has no manual load mode, no server lot calculation and no level steps or lot units.
        If Me.IsPreconfiguredLots = False Then
            Me.TradeManagerLoadMode = GARRATOR.Base.enTradeManagerFormLoadMode.Manual
            RadServerTradeManager_OnCalculateCompleted(_UserForceEditLots, _UserForceEditCurrency, _UserForceEditDefaultLots, _Manager.LevelStep, _Manager.ProfitOrderStep, _Manager.LossOrderStep, _Manager.LotUnits)
        End If
#End If

    End Sub

    ''' <summary>
    ''' когда меняем валюту лота
    ''' </summary>
    Private Sub ChangeTradeCurrency(ByVal Sender As Object, ByVal P As EventArgs)
        If _IsUserForceEditLots Then
            ' An empty profile box skips the reload and keeps the settings already on the form.
            If Me.cboProfile.Text <> String.Empty Then
                Me.LoadTradeManager(Me.cboProfile.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' пересчет оставшихся лотов
    ''' </summary>
    Private Sub DoCalculateTrade()
        Dim _Level1Lots As Decimal
        Dim _Level2Lots As Decimal
        Dim _Level3Lots As Decimal
        Dim _Level4Lots As Decimal
        Dim _RemainingLots As Decimal

        ' Decimal keeps lot arithmetic exact. For example, a LotSize of 1.0 minus 0.3, 0.3 and 0.4
        ' leaves exactly 0 and shows green, where Double subtraction could leave a tiny negative.
        _RemainingLots = CDec(Me.LotSize)

        ' A blank or unparsable lot box counts as 0, so half-typed input such as "." does not stop
        ' the recalculation.
        Try
            _Level1Lots = CDec(Me.txtLots1.Text)
        Catch ex As Exception
            _Level1Lots = 0
        End Try

        Try
            _Level2Lots = CDec(Me.txtLots2.Text)
        Catch ex As Exception
            _Level2Lots = 0
        End Try

        Try
            _Level3Lots = CDec(Me.txtLots3.Text)
        Catch ex As Exception
            _Level3Lots = 0
        End Try

        Try
            _Level4Lots = CDec(Me.txtLots4.Text)
        Catch ex As Exception
            _Level4Lots = 0
        End Try

        _RemainingLots = _RemainingLots - _Level1Lots
        _RemainingLots = _RemainingLots - _Level2Lots
        _RemainingLots = _RemainingLots - _Level3Lots
        _RemainingLots = _RemainingLots - _Level4Lots

        Me.txtLotsRemaining.Text = _RemainingLots.ToString

        ' Zero counts as fully allocated and stays green. Only over-allocation, such as 0.6 + 0.6
        ' from 1.0 leaving -0.2, turns red.
        If _RemainingLots >= 0 Then
            Me.txtLotsRemaining.ForeColor = Color.Green
        Else
            Me.txtLotsRemaining.ForeColor = Color.Red
        End If
    End Sub

    Private Sub tbLevel1Lots_TextChanged(ByVal Sender As Object, ByVal P As EventArgs)
        ' Typing any lot text ticks level 1, but clearing the box does not untick it. The
        ' remainder is recalculated on every keystroke.
        If Len(Me.txtLots1.Text) > 0 Then
            Me.RadChkTP1.Checked = True
        End If
        Me.DoCalculateTrade()
    End Sub

    Private Sub tbLevel2Lots_TextChanged(ByVal Sender As Object, ByVal P As EventArgs)
        ' Typing any lot text ticks level 2, and clearing the box does not untick it.
        If Len(Me.txtLots2.Text) > 0 Then
            Me.RadChkTP2.Checked = True
        End If
        Me.DoCalculateTrade()
    End Sub

#End Region

End Class
