' Turns clicks on the account grid's command cells into trade operations on the trade bound to the
' clicked row. Each command column either queues a trade action on the shared TradeActionsManager,
' built with the MetaTrader connection from RootManager, or first opens a modal dialog and acts
' only when it returns Yes. Trade-manager results are not queued here but handed to the parent
' frmMain to apply or remove. The close path also links the trade and its grid cell and subscribes
' to both, so later changes to either can be reflected after the queued close completes.
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.Data
Imports Telerik.WinControls.UI.Data
Imports log4net
Imports System.Resources
Imports Telerik.WinControls

Partial Public Class UC_AccountGrid
    Inherits UserControl

    ''' <summary>
    ''' Dispatches on the clicked column's name, and each matched branch returns once it has queued
    ''' an action or the dialog is dismissed. Everything runs inside one Try, so a failure in any
    ''' branch ends the click without affecting the grid.
    ''' </summary>
    Private Sub RadGridView1_CommandCellClick(sender As System.Object, e As System.EventArgs)
        Try
            ' If e is not a GridViewCellEventArgs, args is Nothing and the next line throws a
            ' NullReferenceException, which the final Catch logs.
            Dim args As GridViewCellEventArgs = TryCast(e, GridViewCellEventArgs)
            ' The row index is only handed to dialogs as RowIndex and is never used to look up
            ' the trade, which comes from DataBoundItem.
            Dim rowIndex As Integer = args.Row.Index
            ' The trade object is the row's bound item, so changes made to trd, such as IsClosing
            ' below, act on the same object the grid shows.
            Dim trd As Base.Trade = CType(args.Row.DataBoundItem, Base.Trade)
            If (args.Column.Name = colBreakEven.Name) Then
                ' Break-even is queued at once, with no dialog and no check of the trade's
                ' direction.
                Base.TradeActions.TradeActionsManager.Instance.Enqueue(New Base.TradeActions.BreakEvenTradeAction(Base.RootManager.Instance.DataManager.MetaTrader, trd))
                Return
            End If
            If (args.Column.Name = colSetTPSL.Name) Then
                ' Only buy and sell trades take the pips dialog. Every other direction falls
                ' through to the pending-order dialog below.
                If (trd.Direction = Base.TradeDirection.buy Or trd.Direction = Base.TradeDirection.sell) Then
                    Dim frm As frmSetTPSLPips = New frmSetTPSLPips()
                    frm.Ticket = trd.Ticket
                    Dim res As DialogResult = frm.ShowDialog()
                    ' Any result other than Yes, including closing the dialog, queues nothing.
                    If (res = Windows.Forms.DialogResult.Yes) Then
                        Dim doTP As Boolean = False
                        Dim doSL As Boolean = False
                        ' A pip value counts as set only when it is above zero, so zero or a
                        ' negative value leaves that side untouched.
                        If (frm.TakeProfitPips > 0) Then
                            doTP = True
                        End If
                        If (frm.StopLossPips > 0) Then
                            doSL = True
                        End If
                        ' At most one action is queued: a combined one when both sides are set, a
                        ' single-sided one otherwise. When both pips are zero, none of the three
                        ' conditions holds and nothing is queued.
                        If (doSL And doTP) Then
                            ' Both distances are measured from the order's open price, as in the
                            ' single-sided actions below.
                            Base.TradeActions.TradeActionsManager.Instance.Enqueue(New Base.TradeActions.StopLossTakeProfitTradeAction(Base.RootManager.Instance.DataManager.MetaTrader, trd, Base.StopLossPipType.FromOrderOpenPrice, frm.StopLossPips, 0, Base.TakeProfitPipType.FromOrderOpenPrice, frm.TakeProfitPips, 0))
                        ElseIf (doTP And doSL = False) Then
                            Base.TradeActions.TradeActionsManager.Instance.Enqueue(New Base.TradeActions.TakeProfitTradeAction(Base.RootManager.Instance.DataManager.MetaTrader, trd, Base.TakeProfitPipType.FromOrderOpenPrice, frm.TakeProfitPips, 0))
                        ElseIf (doTP = False And doSL) Then
                            Base.TradeActions.TradeActionsManager.Instance.Enqueue(New Base.TradeActions.StopLossTradeAction(Base.RootManager.Instance.DataManager.MetaTrader, trd, Base.StopLossPipType.FromOrderOpenPrice, frm.StopLossPips, 0))
                        End If
                    End If
                Else
                    ' Pending trade
                    Dim newValues As frmModifyPending = New frmModifyPending()
                    newValues.RowIndex = rowIndex
                    newValues.Symbol = trd.Symbol
                    newValues.Price = trd.OrderOpenPrice
                    newValues.StopLoss = trd.OrderStopLoss
                    newValues.TakeProfit = trd.OrderTakeProfit
                    ' The dialog is pre-filled with the trade's current price, stop loss and take
                    ' profit, so a Yes with no edits queues a modify using the unchanged values.
                    Dim reply As DialogResult = newValues.ShowDialog(Me)
                    If (reply = Windows.Forms.DialogResult.Yes) Then
                        ' The symbol comes from the trade itself, and only price, stop loss and
                        ' take profit come from the dialog.
                        Base.TradeActions.TradeActionsManager.Instance.Enqueue(New Base.TradeActions.ModifyTradeAction(Base.RootManager.Instance.DataManager.MetaTrader, trd, trd.Symbol, newValues.Price, newValues.StopLoss, newValues.TakeProfit))
                    End If
                End If
                Return
            End If
            If (args.Column.Name = colClose.Name) Then
                ' The Completed handler is attached before the action is queued, so a completion
                ' raised right after Enqueue still reaches tm_TradeClosed.
                Dim action As Base.TradeActions.CloseTradeAction = New Base.TradeActions.CloseTradeAction(Base.RootManager.Instance.DataManager.MetaTrader, trd)
                AddHandler action.Completed, AddressOf Me.tm_TradeClosed
                ' The cell is disabled and linked to the trade only when Enqueue reports success.
                ' If it returns False, the cell stays clickable and the trade is not marked as
                ' closing.
                If (Base.TradeActions.TradeActionsManager.Instance.Enqueue(action)) Then
                    Dim cell As GridCommandCellElement = CType(sender, GridCommandCellElement)
                    ' Disabling the cell stops a second click from queueing another close for the
                    ' same trade while the first is pending.
                    cell.Enabled = False
                    trd.IsClosing = True
                    ' Trade and cell now refer to each other through Tag and BoundControl, and
                    ' both raise change events into this control. Any code that rebinds or removes
                    ' the row has to keep this pairing in mind.
                    cell.Tag = trd
                    trd.BoundControl = cell
                    AddHandler cell.RadPropertyChanged, AddressOf GridCommandCellElement_PropertyChanged
                    AddHandler trd.PropertyChanged, AddressOf Trade_PropertyChanged
                End If
                Return
            End If
            If (args.Column.Name = colPartialClose.Name) Then
                ' This inner Try logs its own errors and still reaches the Return below, so a
                ' partial-close failure is never reported twice.
                Try
                    Dim act As frmPartialClose = New frmPartialClose()
                    ' The dialog starts from the trade's full lot size. The amount it returns as
                    ' CloseUnits is a Decimal, compared against 0D below.
                    act.Units = trd.LotSize
                    Dim res As DialogResult = act.ShowDialog(Me)
                    If (res = Windows.Forms.DialogResult.Yes) Then
                        ' Zero or a negative amount queues nothing and shows a message box
                        ' instead.
                        If (act.CloseUnits > 0D) Then
                            ' The account is cast to MetaTraderAccount. An account of another type
                            ' makes CType throw, and the inner Catch logs it.
                            Base.TradeActions.TradeActionsManager.Instance.Enqueue(New Base.TradeActions.PartialCloseTradeAction(Base.RootManager.Instance.DataManager.MetaTrader, trd, CType(Base.RootManager.Instance.DataManager.Account, Base.MetaTraderAccount), act.CloseUnits, False, False, False, False))
                        Else
                            MessageBox.Show("", "", MessageBoxButtons.OK)
                        End If
                    End If
                Catch exp As Exception
                    Base.Log.Instance.LogError(exp, "", "")
                End Try
                Return
            End If
            If (args.Column.Name = colTradeManager.Name) Then
                Dim act As frmTradeManager = New frmTradeManager()
                act.RowIndex = rowIndex
                act.LotSize = trd.LotSize
                act.Symbol = trd.Symbol
                ' The symbol's minimum lot is read from MetaTrader when the dialog opens, so this
                ' branch needs a live connection.
                act.MinLot = Base.RootManager.Instance.DataManager.MetaTrader.MarketInfo(trd.Symbol, MetaTraderApi.InfoMode.MINLOT)
                Dim res As DialogResult
                ' A trade that already has a trade manager opens it for viewing. Otherwise the
                ' dialog sets a new manager.
                If (CType(args.Row.DataBoundItem, Base.Trade).Manager IsNot Nothing) Then
                    act.TradeManager = CType(args.Row.DataBoundItem, Base.Trade).Manager
                    res = act.ShowDialog(Me, Base.enTradeManagerFormLoadMode.ViewCurrentManager)
                Else
                    res = act.ShowDialog(Me, Base.enTradeManagerFormLoadMode.SetManager)
                End If
                ' Yes hands the dialog's manager to the parent form to apply, and Abort asks it to
                ' remove the trade's manager. Any other result leaves the trade as it was.
                If (res = Windows.Forms.DialogResult.Yes) Then
                    ' ParentForm is cast to frmMain. Hosting this control on another form makes
                    ' the cast throw, and the outer Catch logs it.
                    CType(Me.ParentForm, frmMain).ApplyTradeManager(trd, act.TradeManager)
                    Return
                End If
                If (res = Windows.Forms.DialogResult.Abort) Then
                    CType(Me.ParentForm, frmMain).RemoveTradeManager(trd)
                    Return
                End If
            ElseIf (args.Column.Name = "") Then
                ' Builds a trade-manager dialog pre-split into up to four take-profit targets, so
                ' the user starts from a proposed lot split instead of empty fields.
                Dim TrdMng As frmTradeManager = New frmTradeManager()
                TrdMng.LotSize = trd.LotSize
                Dim lng As Double = trd.LotSize
                Dim LotsToTPOne As Double
                Dim LotsToTPTwo As Double
                Dim LotsToTPThree As Double
                Dim LotsToTPFour As Double
                Dim TPOne As Boolean
                Dim TPTwo As Boolean
                Dim TPThree As Boolean
                Dim TPFour As Boolean
                ' This is an exact Double equality test. A trade of exactly the minimum lot cannot
                ' be split, so it gets one target and the inputs for targets two to four are
                ' hidden.
                If (Base.RootManager.Instance.DataManager.MetaTrader.MarketInfo(trd.Symbol, MetaTraderApi.InfoMode.MINLOT) = lng) Then
                    TPOne = True
                    ' In this case TPTwo to TPFour keep their default False, so the hidden
                    ' checkboxes are also disabled further down.
                    LotsToTPOne = Base.RootManager.Instance.DataManager.MetaTrader.MarketInfo(trd.Symbol, MetaTraderApi.InfoMode.MINLOT)
                    TrdMng.txtLots2.Visible = False
                    TrdMng.txtLots3.Visible = False
                    TrdMng.txtLots4.Visible = False
                    TrdMng.RadChkTP2.Visible = False
                    TrdMng.RadChkTP3.Visible = False
                    TrdMng.RadChkTP4.Visible = False
                Else
                    Dim LotsLeft As Double = lng
                    ' Each target aims at a quarter of the lot, raised to the minimum lot when a
                    ' quarter is smaller. Example with minimum 0.01 and two decimal places: a lot
                    ' of 1.0 gives 0.25 for each of the four targets.
                    Dim calculatedLot As Double = lng / 4
                    If (calculatedLot < Base.RootManager.Instance.DataManager.MetaTrader.MarketInfo(trd.Symbol, MetaTraderApi.InfoMode.MINLOT)) Then
                        LotsToTPOne = Base.RootManager.Instance.DataManager.MetaTrader.MarketInfo(trd.Symbol, MetaTraderApi.InfoMode.MINLOT)
                    Else
                        LotsToTPOne = calculatedLot
                    End If
                    ' Each target is rounded to the number of decimals GetMinLotDecimalPlace gives
                    ' for the symbol, before it is subtracted from LotsLeft. The remaining lots
                    ' therefore track the rounded values that are shown.
                    LotsToTPOne = Math.Round(LotsToTPOne, Me.GetMinLotDecimalPlace(trd.Symbol), MidpointRounding.AwayFromZero)
                    LotsLeft -= LotsToTPOne

                    ' The test is against the quarter, not the minimum lot. Once the remainder is
                    ' no longer above a quarter, the whole remainder becomes this target. Example:
                    ' for a lot of 1.0, after three targets of 0.25, LotsLeft is 0.25, which is
                    ' not greater than 0.25, so target four takes it.
                    If (LotsLeft > calculatedLot) Then
                        If (calculatedLot < Base.RootManager.Instance.DataManager.MetaTrader.MarketInfo(trd.Symbol, MetaTraderApi.InfoMode.MINLOT)) Then
                            LotsToTPTwo = Base.RootManager.Instance.DataManager.MetaTrader.MarketInfo(trd.Symbol, MetaTraderApi.InfoMode.MINLOT)
                        Else
                            LotsToTPTwo = calculatedLot
                        End If
                    Else
                        LotsToTPTwo = LotsLeft
                    End If
                    LotsToTPTwo = Math.Round(LotsToTPTwo, Me.GetMinLotDecimalPlace(trd.Symbol), MidpointRounding.AwayFromZero)
                    LotsLeft -= LotsToTPTwo

                    ' Example with a lot of 0.03 and minimum 0.01: the quarter is 0.0075, so
                    ' targets one to three each get 0.01. The remainder is then about zero and
                    ' rounds to 0 for target four.
                    If (LotsLeft > calculatedLot) Then
                        If (calculatedLot < Base.RootManager.Instance.DataManager.MetaTrader.MarketInfo(trd.Symbol, MetaTraderApi.InfoMode.MINLOT)) Then
                            LotsToTPThree = Base.RootManager.Instance.DataManager.MetaTrader.MarketInfo(trd.Symbol, MetaTraderApi.InfoMode.MINLOT)
                        Else
                            LotsToTPThree = calculatedLot
                        End If
                    Else
                        LotsToTPThree = LotsLeft
                    End If
                    LotsToTPThree = Math.Round(LotsToTPThree, Me.GetMinLotDecimalPlace(trd.Symbol), MidpointRounding.AwayFromZero)
                    LotsLeft -= LotsToTPThree

                    If (LotsLeft > calculatedLot) Then
                        If (calculatedLot < Base.RootManager.Instance.DataManager.MetaTrader.MarketInfo(trd.Symbol, MetaTraderApi.InfoMode.MINLOT)) Then
                            LotsToTPFour = Base.RootManager.Instance.DataManager.MetaTrader.MarketInfo(trd.Symbol, MetaTraderApi.InfoMode.MINLOT)
                        Else
                            LotsToTPFour = calculatedLot
                        End If
                    Else
                        LotsToTPFour = LotsLeft
                    End If
                    LotsToTPFour = Math.Round(LotsToTPFour, Me.GetMinLotDecimalPlace(trd.Symbol), MidpointRounding.AwayFromZero)
                    LotsLeft -= LotsToTPFour

                    ' A target that rounded to zero is switched off. In the 0.03 example only the
                    ' first three are enabled, and a lot of 0.02 gives two targets of 0.01 with
                    ' the last two off.
                    If (LotsToTPOne > 0) Then TPOne = True Else TPOne = False
                    If (LotsToTPTwo > 0) Then TPTwo = True Else TPTwo = False
                    If (LotsToTPThree > 0) Then TPThree = True Else TPThree = False
                    If (LotsToTPFour > 0) Then TPFour = True Else TPFour = False
                End If
                With TrdMng
                    ' The form is told its lot fields are preconfigured in both paths: the
                    ' single-target one and the split one.
                    .IsPreconfiguredLots = True
                    ' Only enabled targets get a lots value. The others keep the form's own
                    ' defaults and a disabled checkbox.
                    If (TPOne) Then
                        .txtLots1.Text = LotsToTPOne.ToString()
                        .RadChkTP1.Text = ""
                        .RadChkTP1.Enabled = True
                    Else
                        .RadChkTP1.Enabled = False
                    End If
                    If (TPTwo) Then
                        .txtLots2.Text = LotsToTPTwo.ToString()
                        .RadChkTP2.Text = ""
                        .RadChkTP2.Enabled = True
                    Else
                        .RadChkTP2.Enabled = False
                    End If
                    If (TPThree) Then
                        .txtLots3.Text = LotsToTPThree.ToString()
                        .RadChkTP3.Text = ""
                        .RadChkTP3.Enabled = True
                    Else
                        .RadChkTP3.Enabled = False
                    End If
                    If (TPFour) Then
                        .txtLots4.Text = LotsToTPFour.ToString()
                        .RadChkTP4.Text = ""
                        .RadChkTP4.Enabled = True
                    Else
                        .RadChkTP4.Enabled = False
                    End If
                    ' Splitting into targets is enabled in both cases, even when only one target
                    ' is available.
                    .chkSplitToTargets.Enabled = True
                    .txtComments.Text = ""
                End With
                ' Row index and lot size are passed across, while the symbol and minimum lot used
                ' in the branch above are not set on this dialog.
                TrdMng.RowIndex = rowIndex
                ' This path always sets a new manager and never opens the trade's current one.
                ' Unlike the other trade-manager branch, it has no Abort handling.
                Dim res As DialogResult = TrdMng.ShowDialog(Me, Base.enTradeManagerFormLoadMode.SetManager)
                If (res = Windows.Forms.DialogResult.Yes) Then
                    ' As in the branch above, a Yes hands the new manager to frmMain, and every
                    ' other result leaves the trade unchanged.
                    CType(Me.ParentForm, frmMain).ApplyTradeManager(trd, TrdMng.TradeManager)
                    Return
                End If
            ElseIf (args.Column.Name = "") Then
                ' Repeats the same four-target lot split and pre-filled dialog as the branch
                ' above, with the same rounding, minimum-lot and zero-target rules.
                Dim TrdMng As frmTradeManager = New frmTradeManager()
                TrdMng.LotSize = trd.LotSize
                Dim lng As Double = trd.LotSize
                Dim LotsToTPOne As Double
                Dim LotsToTPTwo As Double
                Dim LotsToTPThree As Double
                Dim LotsToTPFour As Double
                Dim TPOne As Boolean
                Dim TPTwo As Boolean
                Dim TPThree As Boolean
                Dim TPFour As Boolean
                ' As above, a lot exactly equal to the minimum lot yields a single target, and
                ' targets two to four are hidden.
                If (Base.RootManager.Instance.DataManager.MetaTrader.MarketInfo(trd.Symbol, MetaTraderApi.InfoMode.MINLOT) = lng) Then
                    TPOne = True
                    LotsToTPOne = Base.RootManager.Instance.DataManager.MetaTrader.MarketInfo(trd.Symbol, MetaTraderApi.InfoMode.MINLOT)
                    TrdMng.txtLots2.Visible = False
                    TrdMng.txtLots3.Visible = False
                    TrdMng.txtLots4.Visible = False
                    TrdMng.RadChkTP2.Visible = False
                    TrdMng.RadChkTP3.Visible = False
                    TrdMng.RadChkTP4.Visible = False
                Else
                    Dim LotsLeft As Double = lng
                    ' The same quarter-lot rule applies, raised to the minimum lot when a quarter
                    ' is smaller and rounded to the symbol's lot decimals.
                    Dim calculatedLot As Double = lng / 4
                    If (calculatedLot < Base.RootManager.Instance.DataManager.MetaTrader.MarketInfo(trd.Symbol, MetaTraderApi.InfoMode.MINLOT)) Then
                        LotsToTPOne = Base.RootManager.Instance.DataManager.MetaTrader.MarketInfo(trd.Symbol, MetaTraderApi.InfoMode.MINLOT)
                    Else
                        LotsToTPOne = calculatedLot
                    End If
                    LotsToTPOne = Math.Round(LotsToTPOne, Me.GetMinLotDecimalPlace(trd.Symbol), MidpointRounding.AwayFromZero)
                    LotsLeft -= LotsToTPOne

                    If (LotsLeft > calculatedLot) Then
                        If (calculatedLot < Base.RootManager.Instance.DataManager.MetaTrader.MarketInfo(trd.Symbol, MetaTraderApi.InfoMode.MINLOT)) Then
                            LotsToTPTwo = Base.RootManager.Instance.DataManager.MetaTrader.MarketInfo(trd.Symbol, MetaTraderApi.InfoMode.MINLOT)
                        Else
                            LotsToTPTwo = calculatedLot
                        End If
                    Else
                        LotsToTPTwo = LotsLeft
                    End If
                    LotsToTPTwo = Math.Round(LotsToTPTwo, Me.GetMinLotDecimalPlace(trd.Symbol), MidpointRounding.AwayFromZero)
                    LotsLeft -= LotsToTPTwo

                    If (LotsLeft > calculatedLot) Then
                        If (calculatedLot < Base.RootManager.Instance.DataManager.MetaTrader.MarketInfo(trd.Symbol, MetaTraderApi.InfoMode.MINLOT)) Then
                            LotsToTPThree = Base.RootManager.Instance.DataManager.MetaTrader.MarketInfo(trd.Symbol, MetaTraderApi.InfoMode.MINLOT)
                        Else
                            LotsToTPThree = calculatedLot
                        End If
                    Else
                        LotsToTPThree = LotsLeft
                    End If
                    LotsToTPThree = Math.Round(LotsToTPThree, Me.GetMinLotDecimalPlace(trd.Symbol), MidpointRounding.AwayFromZero)
                    LotsLeft -= LotsToTPThree

                    If (LotsLeft > calculatedLot) Then
                        If (calculatedLot < Base.RootManager.Instance.DataManager.MetaTrader.MarketInfo(trd.Symbol, MetaTraderApi.InfoMode.MINLOT)) Then
                            LotsToTPFour = Base.RootManager.Instance.DataManager.MetaTrader.MarketInfo(trd.Symbol, MetaTraderApi.InfoMode.MINLOT)
                        Else
                            LotsToTPFour = calculatedLot
                        End If
                    Else
                        LotsToTPFour = LotsLeft
                    End If
                    LotsToTPFour = Math.Round(LotsToTPFour, Me.GetMinLotDecimalPlace(trd.Symbol), MidpointRounding.AwayFromZero)
                    LotsLeft -= LotsToTPFour

                    ' Targets that rounded to zero are disabled here, exactly as in the earlier
                    ' branch.
                    If (LotsToTPOne > 0) Then TPOne = True Else TPOne = False
                    If (LotsToTPTwo > 0) Then TPTwo = True Else TPTwo = False
                    If (LotsToTPThree > 0) Then TPThree = True Else TPThree = False
                    If (LotsToTPFour > 0) Then TPFour = True Else TPFour = False
                End If
                With TrdMng
                    .IsPreconfiguredLots = True
                    If (TPOne) Then
                        .txtLots1.Text = LotsToTPOne.ToString()
                        .RadChkTP1.Text = ""
                        .RadChkTP1.Enabled = True
                    Else
                        .RadChkTP1.Enabled = False
                    End If
                    If (TPTwo) Then
                        .txtLots2.Text = LotsToTPTwo.ToString()
                        .RadChkTP2.Text = ""
                        .RadChkTP2.Enabled = True
                    Else
                        .RadChkTP2.Enabled = False
                    End If
                    If (TPThree) Then
                        .txtLots3.Text = LotsToTPThree.ToString()
                        .RadChkTP3.Text = ""
                        .RadChkTP3.Enabled = True
                    Else
                        .RadChkTP3.Enabled = False
                    End If
                    If (TPFour) Then
                        .txtLots4.Text = LotsToTPFour.ToString()
                        .RadChkTP4.Text = ""
                        .RadChkTP4.Enabled = True
                    Else
                        .RadChkTP4.Enabled = False
                    End If
                    .chkSplitToTargets.Enabled = True
                    .txtComments.Text = ""
                End With
                TrdMng.RowIndex = rowIndex
                ' Only Yes applies the new manager, and since this is the last branch no Return is
                ' needed before the handler exits.
                Dim res As DialogResult = TrdMng.ShowDialog(Me, Base.enTradeManagerFormLoadMode.SetManager)
                If (res = Windows.Forms.DialogResult.Yes) Then
                    CType(Me.ParentForm, frmMain).ApplyTradeManager(trd, TrdMng.TradeManager)
                End If
            End If
        Catch ex As Base.MT4DisconnectedException
        Catch ex As Exception
            ' A MT4DisconnectedException is caught by the clause above and dropped without
            ' logging. Every other exception escaping the branches, including a failed cast of
            ' args, sender or ParentForm, is logged here.
            Base.Log.Instance.LogError(ex, "", "")
        End Try
    End Sub
End Class
