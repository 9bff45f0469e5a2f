' Part of a user control that shows trading data in Telerik grids and turns user commands into
' account changes. buildGrid lays out a read-only grid with three data columns and a "cmd" command
' column. tradeCloseMenuItem_Click reacts only to cells of that column, deleting the bound OCO
' pairing through the shared DataManager. The other handlers read the trade bound to the selected
' row of RG_OpenPositions and enqueue a stop-loss action, or a combined stop-loss/take-profit
' action, on TradeActionsManager against the DataManager's MetaTrader connection. The Try-wrapped
' handlers log exceptions through Log.Instance and do not rethrow them. The fixed-pip handlers
' have no Try block.
Partial Class UC_AccountGrid
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Expects grid cell event args. The column-name test ties this handler to the "cmd" column
    ''' created in buildGrid, so renaming that column there stops the close action here.
    ''' </summary>
    Private Sub tradeCloseMenuItem_Click(ByVal e As Object, ByVal p As EventArgs)
        Try
            Dim interestingdata As Telerik.WinControls.UI.GridViewCellEventArgs
            ' TryCast yields Nothing for any other args type. The member access below then throws,
            ' the Catch logs it, and nothing is deleted.
            interestingdata = TryCast(p, Telerik.WinControls.UI.GridViewCellEventArgs)
            Dim trade As GARRATOR.Base.OrderCancelsOrder
            If interestingdata.Column.Name = "cmd" Then
                ' The bound row item must be an OrderCancelsOrder. Both legs and the symbol are
                ' passed together, so the pairing is removed from the OCO list as one group.
                trade = CType(interestingdata.Row.DataBoundItem, GARRATOR.Base.OrderCancelsOrder)
                GARRATOR.Base.RootManager.Instance.DataManager.DeleteOCO(trade.Order1Trade, trade.Order2Trade, trade.Symbol)
            End If

        Catch ex As Exception
            ' The exception is logged and swallowed, so the caller never sees it.
            GARRATOR.Base.Log.Instance.LogError(ex, "tradeCloseMenuItem_Click() failed", "")
        End Try
    End Sub


    Private Sub buildGrid()
        ' When the global flag is set, the grid keeps whatever columns it already has and none of
        ' this runs.
        If Not FormGlobals.DISABLE_USERCONTROL_BUILDGRID Then
            Try
                Dim commandColumn As Telerik.WinControls.UI.GridViewCommandColumn
                Dim column1 As Telerik.WinControls.UI.GridViewTextBoxColumn
                Dim column2 As Telerik.WinControls.UI.GridViewTextBoxColumn
                Dim column3 As Telerik.WinControls.UI.GridViewTextBoxColumn

                ' Clearing first lets buildGrid run again without columns piling up. Each
                ' successful call leaves exactly four columns.
                RadGridView1.Columns.Clear()

                '
                'RadGridView1.MasterGridViewTemplate
                '
                With RadGridView1.MasterTemplate
                    ' The template is display-only: no adding, deleting or editing rows, no column
                    ' reordering and no grouping.
                    .AllowAddNewRow = False
                    .AllowDeleteRow = False
                    .AllowEditRow = False
                    .AllowColumnReorder = False
                    .AllowDragToGroup = False
                    .EnableGrouping = False
                End With
                ' The data source is detached before the columns are added, so the grid shows no
                ' rows until a new source is assigned.
                RadGridView1.DataSource = Nothing

                '
                'column1
                '
                column1 = New Telerik.WinControls.UI.GridViewTextBoxColumn()
                With column1
                    .Name = "column1"
                    .HeaderText = "Column 1"
                    ' FieldName is what binding matches against the bound item's properties. Name
                    ' is the key used for lookups such as the "cmd" test in
                    ' tradeCloseMenuItem_Click.
                    .FieldName = "Column1"
                    .DataType = GetType(String)
                    ' MinWidth 80 with Width 100 lets the user narrow the column by at most 20
                    ' pixels from its starting width.
                    .MinWidth = 80
                    .Width = 100
                    .TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
                End With
                RadGridView1.MasterTemplate.Columns.Add(column1)
                '
                'column2
                '
                column2 = New Telerik.WinControls.UI.GridViewTextBoxColumn()
                With column2
                    .Name = "column2"
                    .HeaderText = "Column 2"
                    .FieldName = "Column2"
                    ' Column2 and Column3 are typed Double, unlike Column1, so their values are
                    ' handled as numbers rather than text.
                    .DataType = GetType(Double)
                    .MinWidth = 80
                    .Width = 100
                    .TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
                End With
                RadGridView1.MasterTemplate.Columns.Add(column2)
                '
                'column3
                '
                column3 = New Telerik.WinControls.UI.GridViewTextBoxColumn()
                With column3
                    .Name = "column3"
                    .HeaderText = "Column 3"
                    .FieldName = "Column3"
                    .DataType = GetType(Double)
                    .MinWidth = 80
                    .Width = 100
                    .TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
                End With
                RadGridView1.MasterTemplate.Columns.Add(column3)
                '
                'commandColumn
                '
                commandColumn = New Telerik.WinControls.UI.GridViewCommandColumn()
                With commandColumn
                    .Name = "cmd"
                    .HeaderText = "Command"
                    ' With UseDefaultText set, every row's button shows the same "Close" caption,
                    ' whatever the row holds.
                    .DefaultText = "Close"
                    .UseDefaultText = True
                    ' Unlike the three text columns, this one sets no MinWidth.
                    .Width = 90
                    .TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
                End With
                RadGridView1.MasterTemplate.Columns.Add(commandColumn)

            Catch ex As Exception
                GARRATOR.Base.Log.Instance.LogError(ex, "buildGrid() failed", "")
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Opens frmSetTPSL prefilled with the selected trade's current levels and queues a combined
    ''' change if the user confirms. Requires exactly one selected row; with zero or several
    ''' selected rows it returns before showing the dialog.
    ''' </summary>
    Private Sub onContextSLTPCustom(ByVal e As Object, ByVal p As EventArgs)
        Try
            Dim trade As GARRATOR.Base.Trade

            If RG_OpenPositions.SelectedRows.Count <> 1 Then Exit Sub

            ' CType throws if the bound item is not a Trade, and the Catch below logs that.
            trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)

            Dim frm As New frmSetTPSL
            frm.SLPrice = trade.OrderStopLoss
            frm.TPPrice = trade.OrderTakeProfit

            Dim result As DialogResult = frm.ShowDialog

            ' Only DialogResult.Yes counts as confirmation; No, Cancel or closing the form queue
            ' nothing. With DirectPrice the levels come from the price arguments, and the pip
            ' arguments are passed as 0.
            If result = Windows.Forms.DialogResult.Yes Then

                ' Both levels are set to the prices the user left in the dialog, which started
                ' from the trade's current levels.
                GARRATOR.Base.TradeActions.TradeActionsManager.Instance.Enqueue(New GARRATOR.Base.TradeActions.StopLossTakeProfitTradeAction(GARRATOR.Base.RootManager.Instance.DataManager.MetaTrader, trade, GARRATOR.Base.StopLossPipType.DirectPrice, 0, frm.SLPrice, GARRATOR.Base.TakeProfitPipType.DirectPrice, 0, frm.TPPrice))

            End If
            ' ShowDialog does not dispose a modal form, so it is released here once its prices
            ' have been read.
            frm.Dispose()
        Catch ex As Exception
            GARRATOR.Base.Log.Instance.LogError(ex, "onContextSLTPCustom() failed", "")
        End Try
    End Sub

    ''' <summary>
    ''' Performs the same steps as onContextSLTPCustom: one selected row, a prefilled dialog, and a
    ''' combined change queued only on Yes.
    ''' </summary>
    Private Sub onContextTPSLCustom(ByVal e As Object, ByVal p As EventArgs)
        Try
            Dim trade As GARRATOR.Base.Trade

            If RG_OpenPositions.SelectedRows.Count <> 1 Then Exit Sub

            trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)

            Dim frm As New frmSetTPSL
            frm.SLPrice = trade.OrderStopLoss
            frm.TPPrice = trade.OrderTakeProfit

            Dim result As DialogResult = frm.ShowDialog

            If result = Windows.Forms.DialogResult.Yes Then

                ' The action is built from the dialog's prices before Dispose below releases the
                ' form.
                GARRATOR.Base.TradeActions.TradeActionsManager.Instance.Enqueue(New GARRATOR.Base.TradeActions.StopLossTakeProfitTradeAction(GARRATOR.Base.RootManager.Instance.DataManager.MetaTrader, trade, GARRATOR.Base.StopLossPipType.DirectPrice, 0, frm.SLPrice, GARRATOR.Base.TakeProfitPipType.DirectPrice, 0, frm.TPPrice))

            End If
            frm.Dispose()
        Catch ex As Exception
            ' The message names this handler, so log entries from it can be told apart from those
            ' of onContextSLTPCustom.
            GARRATOR.Base.Log.Instance.LogError(ex, "onContextTPSLCustom() failed", "")
        End Try
    End Sub

    ''' <summary>
    ''' Acts only on the first selected row; with no selection it does nothing. Handlers
    ''' OnContextSLTP80 through onContextSLTP10 follow the same pattern and differ only in the fixed
    ''' pip value.
    ''' </summary>
    Private Sub OnContextSLTP90(ByVal e As Object, ByVal p As EventArgs)
        Dim trade As GARRATOR.Base.Trade
        ' The test is Count = 0, not <> 1, so with several rows selected only SelectedRows(0) gets
        ' the new stop-loss, unlike the custom handlers, which refuse a multi-row selection.
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        ' StopLossPipType.FromOrderOpenPrice with 90 sets the stop-loss 90 pips from the open
        ' price. The take-profit is not changed.
        GARRATOR.Base.TradeActions.TradeActionsManager.Instance.Enqueue(New GARRATOR.Base.TradeActions.StopLossTradeAction(GARRATOR.Base.RootManager.Instance.DataManager.MetaTrader, trade, GARRATOR.Base.StopLossPipType.FromOrderOpenPrice, 90, 0))
    End Sub

    ''' <summary>
    ''' Same as OnContextSLTP90 with 80 pips: the stop-loss goes 80 pips from the open price, and
    ''' the take-profit stays as it is.
    ''' </summary>
    Private Sub OnContextSLTP80(ByVal e As Object, ByVal p As EventArgs)
        Dim trade As GARRATOR.Base.Trade
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        GARRATOR.Base.TradeActions.TradeActionsManager.Instance.Enqueue(New GARRATOR.Base.TradeActions.StopLossTradeAction(GARRATOR.Base.RootManager.Instance.DataManager.MetaTrader, trade, GARRATOR.Base.StopLossPipType.FromOrderOpenPrice, 80, 0))
    End Sub

    ''' <summary>
    ''' The distance is 70 pips from the open price.
    ''' </summary>
    Private Sub OnContextSLTP70(ByVal e As Object, ByVal p As EventArgs)
        Dim trade As GARRATOR.Base.Trade
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        GARRATOR.Base.TradeActions.TradeActionsManager.Instance.Enqueue(New GARRATOR.Base.TradeActions.StopLossTradeAction(GARRATOR.Base.RootManager.Instance.DataManager.MetaTrader, trade, GARRATOR.Base.StopLossPipType.FromOrderOpenPrice, 70, 0))
    End Sub

    ''' <summary>
    ''' The distance is 60 pips from the open price.
    ''' </summary>
    Private Sub OnContextSLTP60(ByVal e As Object, ByVal p As EventArgs)
        Dim trade As GARRATOR.Base.Trade
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        GARRATOR.Base.TradeActions.TradeActionsManager.Instance.Enqueue(New GARRATOR.Base.TradeActions.StopLossTradeAction(GARRATOR.Base.RootManager.Instance.DataManager.MetaTrader, trade, GARRATOR.Base.StopLossPipType.FromOrderOpenPrice, 60, 0))
    End Sub

    ''' <summary>
    ''' No Try block here. An exception from the cast or from Enqueue leaves the handler without
    ''' being logged, unlike the custom handlers.
    ''' </summary>
    Private Sub OnContextSLTP50(ByVal e As Object, ByVal p As EventArgs)
        Dim trade As GARRATOR.Base.Trade
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        GARRATOR.Base.TradeActions.TradeActionsManager.Instance.Enqueue(New GARRATOR.Base.TradeActions.StopLossTradeAction(GARRATOR.Base.RootManager.Instance.DataManager.MetaTrader, trade, GARRATOR.Base.StopLossPipType.FromOrderOpenPrice, 50, 0))
    End Sub

    ''' <summary>
    ''' The distance is 40 pips from the open price.
    ''' </summary>
    Private Sub OnContextSLTP40(ByVal e As Object, ByVal p As EventArgs)
        Dim trade As GARRATOR.Base.Trade
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        GARRATOR.Base.TradeActions.TradeActionsManager.Instance.Enqueue(New GARRATOR.Base.TradeActions.StopLossTradeAction(GARRATOR.Base.RootManager.Instance.DataManager.MetaTrader, trade, GARRATOR.Base.StopLossPipType.FromOrderOpenPrice, 40, 0))
    End Sub

    ''' <summary>
    ''' The distance is 30 pips from the open price.
    ''' </summary>
    Private Sub OnContextSLTP30(ByVal e As Object, ByVal p As EventArgs)
        Dim trade As GARRATOR.Base.Trade
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        GARRATOR.Base.TradeActions.TradeActionsManager.Instance.Enqueue(New GARRATOR.Base.TradeActions.StopLossTradeAction(GARRATOR.Base.RootManager.Instance.DataManager.MetaTrader, trade, GARRATOR.Base.StopLossPipType.FromOrderOpenPrice, 30, 0))
    End Sub


    ''' <summary>
    ''' The distance is 20 pips from the open price.
    ''' </summary>
    Private Sub OnContextSLTP20(ByVal e As Object, ByVal p As EventArgs)
        Dim trade As GARRATOR.Base.Trade
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        GARRATOR.Base.TradeActions.TradeActionsManager.Instance.Enqueue(New GARRATOR.Base.TradeActions.StopLossTradeAction(GARRATOR.Base.RootManager.Instance.DataManager.MetaTrader, trade, GARRATOR.Base.StopLossPipType.FromOrderOpenPrice, 20, 0))
    End Sub


    ''' <summary>
    ''' The smallest fixed distance in the set, 10 pips from the open price. It uses the same
    ''' selection rule as the others: the first selected row, or nothing when none is selected.
    ''' </summary>
    Private Sub onContextSLTP10(ByVal e As Object, ByVal p As EventArgs)
        Dim trade As GARRATOR.Base.Trade
        If RG_OpenPositions.SelectedRows.Count = 0 Then Exit Sub
        trade = CType(RG_OpenPositions.SelectedRows(0).DataBoundItem, GARRATOR.Base.Trade)
        ' As in every fixed handler, the final argument is 0, and only the pip count changes
        ' between them.
        GARRATOR.Base.TradeActions.TradeActionsManager.Instance.Enqueue(New GARRATOR.Base.TradeActions.StopLossTradeAction(GARRATOR.Base.RootManager.Instance.DataManager.MetaTrader, trade, GARRATOR.Base.StopLossPipType.FromOrderOpenPrice, 10, 0))
    End Sub

End Class
