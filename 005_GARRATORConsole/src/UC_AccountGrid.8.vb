Imports MetaTraderApi
Imports GARRATOR.Base
Imports GARRATOR.Base.TradeActions
Imports log4net
Imports GARRATOR.Base.Logic


Partial Public Class UC_AccountGrid
    Inherits System.Windows.Forms.UserControl

    'Modifie le stop loss des Trades sélectionnés.
    Private Sub UpdStoploss10ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ' Assumes a row is selected; only the first selected row is acted on.
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        ' Absolute offset of 100 pips, unlike the next handlers, which measure from the take
        ' profit.
        TradeActionsQueue.AddTradeAction(New StopLossTradeAction(RootManager.Instance.MetaTraderApp, t, StopLossPipType.AbsoluteValue, 100, 0))

    End Sub

    Private Sub UpdStoploss11ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        ' Handlers 11 to 20 measure the stop loss from the take profit, in steps of 10 pips, from
        ' 10 up to 100.
        TradeActionsQueue.AddTradeAction(New StopLossTradeAction(RootManager.Instance.MetaTraderApp, t, StopLossPipType.BaseOnTP, 10, 0))

    End Sub

    Private Sub UpdStoploss12ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsQueue.AddTradeAction(New StopLossTradeAction(RootManager.Instance.MetaTraderApp, t, StopLossPipType.BaseOnTP, 20, 0))

    End Sub

    Private Sub UpdStoploss13ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsQueue.AddTradeAction(New StopLossTradeAction(RootManager.Instance.MetaTraderApp, t, StopLossPipType.BaseOnTP, 30, 0))

    End Sub

    Private Sub UpdStoploss14ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsQueue.AddTradeAction(New StopLossTradeAction(RootManager.Instance.MetaTraderApp, t, StopLossPipType.BaseOnTP, 40, 0))

    End Sub

    Private Sub UpdStoploss15ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsQueue.AddTradeAction(New StopLossTradeAction(RootManager.Instance.MetaTraderApp, t, StopLossPipType.BaseOnTP, 50, 0))

    End Sub

    Private Sub UpdStoploss16ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsQueue.AddTradeAction(New StopLossTradeAction(RootManager.Instance.MetaTraderApp, t, StopLossPipType.BaseOnTP, 60, 0))

    End Sub

    Private Sub UpdStoploss17ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsQueue.AddTradeAction(New StopLossTradeAction(RootManager.Instance.MetaTraderApp, t, StopLossPipType.BaseOnTP, 70, 0))

    End Sub

    Private Sub UpdStoploss18ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsQueue.AddTradeAction(New StopLossTradeAction(RootManager.Instance.MetaTraderApp, t, StopLossPipType.BaseOnTP, 80, 0))

    End Sub

    Private Sub UpdStoploss19ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsQueue.AddTradeAction(New StopLossTradeAction(RootManager.Instance.MetaTraderApp, t, StopLossPipType.BaseOnTP, 90, 0))

    End Sub

    Private Sub UpdStoploss20ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsQueue.AddTradeAction(New StopLossTradeAction(RootManager.Instance.MetaTraderApp, t, StopLossPipType.BaseOnTP, 100, 0))

    End Sub


    Private Sub UpdTakeProfit10ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        ' Handlers 10 to 19 set the take profit as an absolute offset, in steps of 10 pips, from
        ' 10 up to 100.
        TradeActionsQueue.AddTradeAction(New TakeProfitTradeAction(RootManager.Instance.MetaTraderApp, t, TakeProfitPipType.AbsoluteValue, 10, 0))

    End Sub

    Private Sub UpdTakeProfit11ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsQueue.AddTradeAction(New TakeProfitTradeAction(RootManager.Instance.MetaTraderApp, t, TakeProfitPipType.AbsoluteValue, 20, 0))

    End Sub

    Private Sub UpdTakeProfit12ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsQueue.AddTradeAction(New TakeProfitTradeAction(RootManager.Instance.MetaTraderApp, t, TakeProfitPipType.AbsoluteValue, 30, 0))

    End Sub

    Private Sub UpdTakeProfit13ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsQueue.AddTradeAction(New TakeProfitTradeAction(RootManager.Instance.MetaTraderApp, t, TakeProfitPipType.AbsoluteValue, 40, 0))

    End Sub

    Private Sub UpdTakeProfit14ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsQueue.AddTradeAction(New TakeProfitTradeAction(RootManager.Instance.MetaTraderApp, t, TakeProfitPipType.AbsoluteValue, 50, 0))

    End Sub

    Private Sub UpdTakeProfit15ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsQueue.AddTradeAction(New TakeProfitTradeAction(RootManager.Instance.MetaTraderApp, t, TakeProfitPipType.AbsoluteValue, 60, 0))

    End Sub

    Private Sub UpdTakeProfit16ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsQueue.AddTradeAction(New TakeProfitTradeAction(RootManager.Instance.MetaTraderApp, t, TakeProfitPipType.AbsoluteValue, 70, 0))

    End Sub

    Private Sub UpdTakeProfit17ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsQueue.AddTradeAction(New TakeProfitTradeAction(RootManager.Instance.MetaTraderApp, t, TakeProfitPipType.AbsoluteValue, 80, 0))

    End Sub

    Private Sub UpdTakeProfit18ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsQueue.AddTradeAction(New TakeProfitTradeAction(RootManager.Instance.MetaTraderApp, t, TakeProfitPipType.AbsoluteValue, 90, 0))

    End Sub

    Private Sub UpdTakeProfit19ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        TradeActionsQueue.AddTradeAction(New TakeProfitTradeAction(RootManager.Instance.MetaTraderApp, t, TakeProfitPipType.AbsoluteValue, 100, 0))

    End Sub

    ''' <summary>
    ''' Despite the menu item name, this handler changes the stop loss.
    ''' </summary>
    Private Sub UpdTakeProfit20ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        ' Queues a stop-loss action, not a take-profit one: 0 pips from the open price moves the
        ' stop loss to break-even.
        TradeActionsQueue.AddTradeAction(New StopLossTradeAction(RootManager.Instance.MetaTraderApp, t, StopLossPipType.BaseOnOpen, 0, 0))

    End Sub

    Private Sub UpdTakeProfit21ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        ' With 0 pips measured from the stop loss, the take profit is moved onto the stop-loss
        ' level.
        TradeActionsQueue.AddTradeAction(New TakeProfitTradeAction(RootManager.Instance.MetaTraderApp, t, TakeProfitPipType.BaseOnSL, 0, 0))

    End Sub

    Private Sub UpdTakeProfit22ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ' Acts only when exactly one row is selected; with none or several, nothing is queued.
        If Gr.SelectedRows.Count = 1 Then

            Dim t As Trade = CType(Gr.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
            Dim form As New frmSetTPSLPips
            ' The dialog is prefilled with the trade's current absolute levels.
            form.Init(t.AbsoluteStopLoss)
            form.Init2(t.AbsoluteTakeProfit)

            Dim result As DialogResult = form.ShowDialog

            ' Only a Yes result applies the values; any other way of closing the dialog changes
            ' nothing.
            If (result = Windows.Forms.DialogResult.Yes) Then
                Dim hasTakeProfit As Boolean = False
                Dim hasStopLoss As Boolean = False

                ' A pip count of zero or less leaves that level as it is.
                If form.pipstp > 0 Then
                    hasTakeProfit = True
                End If

                If form.pipsl > 0 Then
                    hasStopLoss = True
                End If

                ' When both levels are set, they go into one combined action instead of two
                ' separate queued actions.
                If hasStopLoss And hasTakeProfit Then
                    ' Both levels use AbsoluteValue, the same as the single-level branches below,
                    ' so the dialog's pips mean the same thing in every branch.
                    TradeActionsQueue.AddTradeAction(New StopLossTakeProfitTradeAction(RootManager.Instance.MetaTraderApp, t, StopLossPipType.AbsoluteValue, form.pipsl, 0, TakeProfitPipType.AbsoluteValue, form.pipstp, 0))
                ElseIf hasTakeProfit And Not hasStopLoss Then
                    TradeActionsQueue.AddTradeAction(New TakeProfitTradeAction(RootManager.Instance.MetaTraderApp, t, TakeProfitPipType.AbsoluteValue, form.pipstp, 0))
                ElseIf Not hasTakeProfit And hasStopLoss Then
                    TradeActionsQueue.AddTradeAction(New StopLossTradeAction(RootManager.Instance.MetaTraderApp, t, StopLossPipType.AbsoluteValue, form.pipsl, 0))
                End If
            End If

        End If

    End Sub

End Class
