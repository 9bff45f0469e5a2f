Imports MetaTraderApi
Imports GARRATOR.Base
Imports GARRATOR.Base.TradeActions
Imports log4net
Imports GARRATOR.Base.Logic


Partial Public Class UC_AccountGrid
    Inherits System.Windows.Forms.UserControl

    'Modifie le stop loss des Trades sélectionnés.
    Private Sub UpdStoploss10ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ' Only the first selected row is acted on; with none, nothing is.
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        ' The row's bound object must be a Trade, or the CType conversion throws. The handler only
        ' enqueues the action and returns at once; it does not wait for the stop loss to change,
        ' and nothing here refreshes the grid afterwards.
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        ' 100 pips from the open price, unlike the next handlers, which measure from the take
        ' profit.
        TradeActionsManager.Instance.Enqueue(New StopLossTradeAction(RootManager.Instance.DataManager.MetaTrader, t, StopLossPipType.FromOrderOpenPrice, 100, 0))

    End Sub

    ''' <summary>
    ''' Handler n among 11 to 20 passes (n - 10) × 10 pips. For example, handler 15 gives (15 - 10)
    ''' × 10 = 50, and handler 20 gives (20 - 10) × 10 = 100.
    ''' </summary>
    Private Sub UpdStoploss11ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        ' The selection is read when the menu item is clicked, so the trade acted on is whichever
        ' row is first in SelectedRows at that moment.
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        ' Handlers 11 to 20 measure the stop loss from the take profit, in steps of 10 pips, from
        ' 10 up to 100.
        TradeActionsManager.Instance.Enqueue(New StopLossTradeAction(RootManager.Instance.DataManager.MetaTrader, t, StopLossPipType.BaseOnTP, 10, 0))

    End Sub

    Private Sub UpdStoploss12ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        ' The MetaTrader object is looked up through RootManager on every click rather than kept
        ' in the control, so each queued action carries whatever the DataManager holds at that
        ' moment.
        TradeActionsManager.Instance.Enqueue(New StopLossTradeAction(RootManager.Instance.DataManager.MetaTrader, t, StopLossPipType.BaseOnTP, 20, 0))

    End Sub

    Private Sub UpdStoploss13ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsManager.Instance.Enqueue(New StopLossTradeAction(RootManager.Instance.DataManager.MetaTrader, t, StopLossPipType.BaseOnTP, 30, 0))

    End Sub

    Private Sub UpdStoploss14ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsManager.Instance.Enqueue(New StopLossTradeAction(RootManager.Instance.DataManager.MetaTrader, t, StopLossPipType.BaseOnTP, 40, 0))

    End Sub

    Private Sub UpdStoploss15ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        ' The trailing 0 is the same in every handler in this file; only the pip type and the pip
        ' count vary between them.
        TradeActionsManager.Instance.Enqueue(New StopLossTradeAction(RootManager.Instance.DataManager.MetaTrader, t, StopLossPipType.BaseOnTP, 50, 0))

    End Sub

    Private Sub UpdStoploss16ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsManager.Instance.Enqueue(New StopLossTradeAction(RootManager.Instance.DataManager.MetaTrader, t, StopLossPipType.BaseOnTP, 60, 0))

    End Sub

    Private Sub UpdStoploss17ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsManager.Instance.Enqueue(New StopLossTradeAction(RootManager.Instance.DataManager.MetaTrader, t, StopLossPipType.BaseOnTP, 70, 0))

    End Sub

    Private Sub UpdStoploss18ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        ' Handler 18 gives (18 - 10) × 10 = 80 pips, following the formula on handler 11.
        TradeActionsManager.Instance.Enqueue(New StopLossTradeAction(RootManager.Instance.DataManager.MetaTrader, t, StopLossPipType.BaseOnTP, 80, 0))

    End Sub

    Private Sub UpdStoploss19ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsManager.Instance.Enqueue(New StopLossTradeAction(RootManager.Instance.DataManager.MetaTrader, t, StopLossPipType.BaseOnTP, 90, 0))

    End Sub

    Private Sub UpdStoploss20ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsManager.Instance.Enqueue(New StopLossTradeAction(RootManager.Instance.DataManager.MetaTrader, t, StopLossPipType.BaseOnTP, 100, 0))

    End Sub


    ''' <summary>
    ''' Handler n among 10 to 19 passes (n - 9) × 10 pips. Handler 14 gives (14 - 9) × 10 = 50, and
    ''' handler 19 gives 100. Unlike the stop-loss group, every take-profit handler from 10 to 20
    ''' uses the open price as its base.
    ''' </summary>
    Private Sub UpdTakeProfit10ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        ' Handlers 10 to 19 set the take profit as an absolute offset, in steps of 10 pips, from
        ' 10 up to 100.
        TradeActionsManager.Instance.Enqueue(New TakeProfitTradeAction(RootManager.Instance.DataManager.MetaTrader, t, TakeProfitPipType.FromOrderOpenPrice, 10, 0))

    End Sub

    Private Sub UpdTakeProfit11ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsManager.Instance.Enqueue(New TakeProfitTradeAction(RootManager.Instance.DataManager.MetaTrader, t, TakeProfitPipType.FromOrderOpenPrice, 20, 0))

    End Sub

    Private Sub UpdTakeProfit12ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsManager.Instance.Enqueue(New TakeProfitTradeAction(RootManager.Instance.DataManager.MetaTrader, t, TakeProfitPipType.FromOrderOpenPrice, 30, 0))

    End Sub

    Private Sub UpdTakeProfit13ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsManager.Instance.Enqueue(New TakeProfitTradeAction(RootManager.Instance.DataManager.MetaTrader, t, TakeProfitPipType.FromOrderOpenPrice, 40, 0))

    End Sub

    Private Sub UpdTakeProfit14ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsManager.Instance.Enqueue(New TakeProfitTradeAction(RootManager.Instance.DataManager.MetaTrader, t, TakeProfitPipType.FromOrderOpenPrice, 50, 0))

    End Sub

    Private Sub UpdTakeProfit15ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsManager.Instance.Enqueue(New TakeProfitTradeAction(RootManager.Instance.DataManager.MetaTrader, t, TakeProfitPipType.FromOrderOpenPrice, 60, 0))

    End Sub

    Private Sub UpdTakeProfit16ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        ' Each click builds a new action object, so clicking the same item twice queues two
        ' actions for the same trade.
        TradeActionsManager.Instance.Enqueue(New TakeProfitTradeAction(RootManager.Instance.DataManager.MetaTrader, t, TakeProfitPipType.FromOrderOpenPrice, 70, 0))

    End Sub

    Private Sub UpdTakeProfit17ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        ' Handler 17 gives (17 - 9) × 10 = 80 pips, following the formula on handler 10.
        TradeActionsManager.Instance.Enqueue(New TakeProfitTradeAction(RootManager.Instance.DataManager.MetaTrader, t, TakeProfitPipType.FromOrderOpenPrice, 80, 0))

    End Sub

    Private Sub UpdTakeProfit18ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsManager.Instance.Enqueue(New TakeProfitTradeAction(RootManager.Instance.DataManager.MetaTrader, t, TakeProfitPipType.FromOrderOpenPrice, 90, 0))

    End Sub

    Private Sub UpdTakeProfit19ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsManager.Instance.Enqueue(New TakeProfitTradeAction(RootManager.Instance.DataManager.MetaTrader, t, TakeProfitPipType.FromOrderOpenPrice, 100, 0))

    End Sub

    ''' <summary>
    ''' Handler 20 does not continue the 10-pip series, which would give 110; it passes a count of 0
    ''' instead.
    ''' </summary>
    Private Sub UpdTakeProfit20ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        ' 0 pips from the open price moves the take profit to break-even.
        TradeActionsManager.Instance.Enqueue(New TakeProfitTradeAction(RootManager.Instance.DataManager.MetaTrader, t, TakeProfitPipType.FromOrderOpenPrice, 0, 0))

    End Sub

    ''' <summary>
    ''' This is the only handler here that uses BaseOnSL, so its result depends on the trade's
    ''' current stop loss rather than on its open price.
    ''' </summary>
    Private Sub UpdTakeProfit21ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        ' With 0 pips measured from the stop loss, the take profit is moved onto the stop-loss
        ' level.
        TradeActionsManager.Instance.Enqueue(New TakeProfitTradeAction(RootManager.Instance.DataManager.MetaTrader, t, TakeProfitPipType.BaseOnSL, 0, 0))

    End Sub

    ''' <summary>
    ''' Unlike the preset handlers, this one asks for both levels through a modal frmSetTPSLPips
    ''' dialog. Depending on which pip counts come back positive, it queues a stop-loss action, a
    ''' take-profit action or one combined action.
    ''' </summary>
    Private Sub UpdTakeProfit22ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ' Acts only when exactly one row is selected; with none or several, nothing is queued.
        If RG_OpenPositions.SelectedRows.Count = 1 Then

            ' This is the same first-row cast as in the preset handlers; the guard above ensures
            ' there is exactly one row to read.
            Dim t As Trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
            ' Each click creates a new dialog instance, prefilled by the two Init calls, and
            ' disposes of it at the end of the handler.
            Dim form As New frmSetTPSLPips
            ' The dialog is prefilled with the trade's current absolute levels.
            form.Init(t.OrderStopLoss)
            form.Init2(t.OrderTakeProfit)

            ' ShowDialog blocks this handler until the dialog closes, so the pip properties below
            ' are read only after the user has finished with it.
            Dim result As DialogResult = form.ShowDialog

            ' Only a Yes result applies the values; any other way of closing the dialog changes
            ' nothing.
            If (result = Windows.Forms.DialogResult.Yes) Then
                ' Both flags start False, so a level is changed only if its pip count is found to
                ' be positive below.
                Dim hasTakeProfit As Boolean = False
                Dim hasStopLoss As Boolean = False

                ' A pip count of zero or less leaves that level as it is.
                If form.TakeProfitPips > 0 Then
                    hasTakeProfit = True
                End If

                If form.StopLossPips > 0 Then
                    hasStopLoss = True
                End If

                ' When both levels are set, they go into one combined action instead of two
                ' separate queued actions.
                If hasStopLoss And hasTakeProfit Then
                    ' Both levels are measured from the open price, the same as the single-level
                    ' branches below, so the dialog's pips mean the same thing in every branch.
                    TradeActionsManager.Instance.Enqueue(New StopLossTakeProfitTradeAction(RootManager.Instance.DataManager.MetaTrader, t, StopLossPipType.FromOrderOpenPrice, form.StopLossPips, 0, TakeProfitPipType.FromOrderOpenPrice, form.TakeProfitPips, 0))
                ElseIf hasTakeProfit And Not hasStopLoss Then
                    ' The stop loss is left alone; only the take profit is sent, with the dialog's
                    ' pip count.
                    TradeActionsManager.Instance.Enqueue(New TakeProfitTradeAction(RootManager.Instance.DataManager.MetaTrader, t, TakeProfitPipType.FromOrderOpenPrice, form.TakeProfitPips, 0))
                ElseIf Not hasTakeProfit And hasStopLoss Then
                    ' The take profit is left alone; only the stop loss is sent, with the dialog's
                    ' pip count.
                    TradeActionsManager.Instance.Enqueue(New StopLossTradeAction(RootManager.Instance.DataManager.MetaTrader, t, StopLossPipType.FromOrderOpenPrice, form.StopLossPips, 0))
                End If
            End If
            ' Dispose runs after any dialog result. On Yes, the pip counts have already been
            ' evaluated as constructor arguments by this point, so the queued action was built
            ' before the form is released.
            form.Dispose()

        End If

    End Sub

End Class
