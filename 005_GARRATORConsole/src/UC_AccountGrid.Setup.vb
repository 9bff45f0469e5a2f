Imports GARRATOR.Base
Imports GARRATOR.Base.TradeActions
Imports Telerik.WinControls.UI

''' <summary>
''' The grid setup the constructor runs after InitializeComponent: the columns, the bindings, the
''' grid events and the context menus, joined to the handlers the other parts hold.
''' </summary>
Partial Public Class UC_AccountGrid
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds the open-positions columns: the trade's figures and the row commands that
    ''' RadGridView1_CommandCellClick tells apart by column. ResetColumns runs it again.
    ''' </summary>
    Private Sub SetupGrid()
        colStopLoss = BoundColumn(New GridViewTextBoxColumn(), "OrderStopLoss", "S/L")
        colTakeProfit = BoundColumn(New GridViewTextBoxColumn(), "OrderTakeProfit", "T/P")
        colBreakEven = CommandColumn("colBreakEven", "BE")
        colSetTPSL = CommandColumn("colSetTPSL", "SL/TP")
        colClose = CommandColumn("colClose", "Close")
        colPartialClose = CommandColumn("colPartialClose", "Part. close")
        colTradeManager = CommandColumn("colTradeManager", "Manager")
        Me.RG_OpenPositions.Columns.Clear()
        Me.RG_OpenPositions.Columns.AddRange(BoundColumn(New GridViewTextBoxColumn(), "Ticket", "Ticket"),
            BoundColumn(New GridViewTextBoxColumn(), "OpenedDateTime", "Open time"),
            BoundColumn(New GridViewTextBoxColumn(), "Symbol", "Symbol"),
            BoundColumn(New GridViewTextBoxColumn(), "Direction", "Type"),
            BoundColumn(New GridViewTextBoxColumn(), "LotSize", "Lots"),
            BoundColumn(New GridViewTextBoxColumn(), "OrderOpenPrice", "Open price"),
            BoundColumn(New GridViewTextBoxColumn(), "CurrentPrice", "Price"),
            colStopLoss, colTakeProfit,
            BoundColumn(New GridViewTextBoxColumn(), "Pips", "Pips"),
            BoundColumn(New GridViewTextBoxColumn(), "OrderProfit", "Profit"),
            colBreakEven, colSetTPSL, colClose, colPartialClose, colTradeManager)
    End Sub

    ''' <summary>
    ''' Net position (one row per symbol, DataManager.NewSymbolList, with the close-by-symbol command
    ''' grid_CellClick looks for), OCO pairs (buildGrid) and the account history.
    ''' </summary>
    Private Sub SetupAdditionalGrids()
        Me.RG_SymbolSummary.Columns.AddRange(BoundColumn(New GridViewTextBoxColumn(), "Symbol", "Symbol"),
            BoundColumn(New GridViewTextBoxColumn(), "TotalProfitLoss", "Profit"),
            CommandColumn("Command", "Close"))
        Me.ConfigureTSLIS(Me.RG_SymbolSummary, Me.bndgSymbolSummary)
        Me.buildGrid()
        Me.ConfigureTSLIS(Me.RadGridView1, Me.bndgOCO)
        Me.gvAccountHistory.Columns.AddRange(BoundColumn(New GridViewTextBoxColumn(), "TicketNumber", "Ticket"),
            BoundColumn(New GridViewTextBoxColumn(), "Symbol", "Symbol"),
            BoundColumn(New GridViewTextBoxColumn(), "LotSize", "Lots"),
            BoundColumn(New GridViewTextBoxColumn(), "OpenDateTime", "Open time"),
            BoundColumn(New GridViewTextBoxColumn(), "OpenPrice", "Open price"),
            BoundColumn(New GridViewTextBoxColumn(), "CloseDateTime", "Close time"),
            BoundColumn(New GridViewTextBoxColumn(), "ClosePrice", "Close price"),
            BoundColumn(New GridViewTextBoxColumn(), "StopLossPrice", "S/L"),
            BoundColumn(New GridViewTextBoxColumn(), "TakeProfitPrice", "T/P"),
            BoundColumn(New GridViewTextBoxColumn(), "Commission", "Commission"),
            BoundColumn(New GridViewTextBoxColumn(), "Profit", "Profit"),
            BoundColumn(New GridViewTextBoxColumn(), "Comment", "Comment"))
    End Sub

    ''' <summary>
    ''' Binds the grid to its binding source; the main form hands the session's lists to the
    ''' binding sources.
    ''' </summary>
    Private Sub ConfigureTSLIS(ByVal grid As RadGridView, ByVal source As BindingSource)
        grid.DataSource = source
    End Sub

    Private Sub SetupGridEvents()
        AddHandler Me.RG_OpenPositions.CommandCellClick, AddressOf Me.RadGridView1_CommandCellClick
        AddHandler Me.RG_OpenPositions.ContextMenuOpening, AddressOf Me.RG_OpenPositions_ContextMenuOpening
        AddHandler Me.RG_SymbolSummary.CommandCellClick, AddressOf Me.grid_CellClick
        AddHandler Me.RadGridView1.CommandCellClick, AddressOf Me.tradeCloseMenuItem_Click
        ' The history is read again whenever a tab is chosen, so it follows the connected account.
        AddHandler Me.Load, AddressOf Me.UC_AccountGrid_Load_1
        AddHandler Me.tabstripMain.SelectedIndexChanged, AddressOf Me.UC_AccountGrid_Load_1
    End Sub

    ''' <summary>
    ''' Stop-loss menu: 10 to 100 pips from the open price, a direct price, pips for both levels,
    ''' removal. Take-profit menu: 10 to 100 pips from the open price or break even, a direct price,
    ''' pips for both levels, removal.
    ''' </summary>
    Private Sub SetupContextMenu()
        Dim slPips As EventHandler() = {AddressOf Me.onContextSLTP10, AddressOf Me.OnContextSLTP20, AddressOf Me.OnContextSLTP30,
            AddressOf Me.OnContextSLTP40, AddressOf Me.OnContextSLTP50, AddressOf Me.OnContextSLTP60, AddressOf Me.OnContextSLTP70,
            AddressOf Me.OnContextSLTP80, AddressOf Me.OnContextSLTP90, AddressOf Me.UpdStoploss10ToolStripMenuItem_Click}
        Dim tpPips As EventHandler() = {AddressOf Me.UpdTakeProfit10ToolStripMenuItem_Click, AddressOf Me.UpdTakeProfit11ToolStripMenuItem_Click,
            AddressOf Me.UpdTakeProfit12ToolStripMenuItem_Click, AddressOf Me.UpdTakeProfit13ToolStripMenuItem_Click,
            AddressOf Me.UpdTakeProfit14ToolStripMenuItem_Click, AddressOf Me.UpdTakeProfit15ToolStripMenuItem_Click,
            AddressOf Me.UpdTakeProfit16ToolStripMenuItem_Click, AddressOf Me.UpdTakeProfit17ToolStripMenuItem_Click,
            AddressOf Me.UpdTakeProfit18ToolStripMenuItem_Click, AddressOf Me.UpdTakeProfit19ToolStripMenuItem_Click}
        For i As Integer = 0 To 9
            AddMenuItem(Me.RadMnuSLFromOpen, (i + 1) * 10 & " pips", slPips(i))
            AddMenuItem(Me.RadMnuTP_Pip, (i + 1) * 10 & " pips", tpPips(i))
        Next
        AddMenuItem(Me.RadMnuTP_Pip, "Break even", AddressOf Me.UpdTakeProfit20ToolStripMenuItem_Click)
        AddHandler Me.RadMnuSLDirectPrice.Click, AddressOf Me.onContextSLTPCustom
        AddHandler Me.RadMnuTP_DirectPrice.Click, AddressOf Me.onContextTPSLCustom
        AddHandler Me.RadMnuSLSpecifyPips.Click, AddressOf Me.RadMnuSLDirectPrice_Click
        AddHandler Me.RadMnuTPSpecifyPips.Click, AddressOf Me.UpdTakeProfit22ToolStripMenuItem_Click
        AddHandler Me.RadMnuSLRemove.Click, AddressOf Me.RadMnuSLRemove_Click
        AddHandler Me.radmnuRemoveTP.Click, AddressOf Me.radmnuRemoveTP_Click
        AddHandler Me.mnuPurgeTradeHistory.Click, AddressOf Me.mnuPurgeTradeHistory_Click
    End Sub

    Private Shared Function BoundColumn(ByVal col As GridViewDataColumn, ByVal field As String, ByVal header As String) As GridViewDataColumn
        col.Name = field
        col.FieldName = field
        col.HeaderText = header
        Return col
    End Function

    Private Shared Function CommandColumn(ByVal name As String, ByVal text As String) As GridViewCommandColumn
        Return New GridViewCommandColumn() With {.Name = name, .HeaderText = text, .DefaultText = text, .UseDefaultText = True}
    End Function

    Private Shared Sub AddMenuItem(ByVal parent As RadMenuItem, ByVal text As String, ByVal handler As EventHandler)
        Dim item As New RadMenuItem(text)
        AddHandler item.Click, handler
        parent.Items.Add(item)
    End Sub

    ''' <summary>The stop-loss cells open the stop-loss menu, the take-profit cells the take-profit menu.</summary>
    Private Sub RG_OpenPositions_ContextMenuOpening(ByVal sender As Object, ByVal e As ContextMenuOpeningEventArgs)
        Dim cell As GridDataCellElement = TryCast(e.ContextMenuProvider, GridDataCellElement)
        If cell Is Nothing Then Return
        If cell.ColumnInfo Is colStopLoss Then e.ContextMenu = Me.RadCtxStopLoss.DropDown
        If cell.ColumnInfo Is colTakeProfit Then e.ContextMenu = Me.RadCtxTakeProfit.DropDown
    End Sub

    Private Sub RadMnuSLRemove_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Me.RG_OpenPositions.SelectedRows.Count <> 1 Then Return
        Dim t As Trade = CType(Me.RG_OpenPositions.SelectedRows(0).DataBoundItem, Trade)
        TradeActionsManager.Instance.Enqueue(New StopLossTradeAction(RootManager.Instance.DataManager.MetaTrader, t, StopLossPipType.Remove, 0, 0))
    End Sub

    ''' <summary>A take profit at price 0 removes it.</summary>
    Private Sub radmnuRemoveTP_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Me.RG_OpenPositions.SelectedRows.Count <> 1 Then Return
        Dim t As Trade = CType(Me.RG_OpenPositions.SelectedRows(0).DataBoundItem, Trade)
        TradeActionsManager.Instance.Enqueue(New TakeProfitTradeAction(RootManager.Instance.DataManager.MetaTrader, t, TakeProfitPipType.DirectPrice, 0, 0))
    End Sub

    ''' <summary>Deletes the closed-trade history of every account, then shows the history again.</summary>
    Private Sub mnuPurgeTradeHistory_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If MsgBox("Purge the trade history?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Return
            RootManager.Instance.DataManager.PurgeAllTradeHistory()
            Me.UC_AccountGrid_Load_1(sender, e)
        Catch ex As Exception
            Log.Instance.LogError(ex, "Purge trade history", "")
        End Try
    End Sub

#Region "Account-group and rights menus (UC_AccountGrid.6): no job in this program"
    Private Sub EditAddRemRights1_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub EditAddRemRights2_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub EditAddRemRights3_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub EditAddRemRights4_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub EditAddRemRights5_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub EditAddRemRights6_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub EditAddRemRights7_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub EditAddRemRights8_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub EditAddRemRights9_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub EditAddRemRights10_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub Group1_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub Group2_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub Group3_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub Group4_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub Group5_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub Group6_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub Group7_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub Group8_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub Group9_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub Group10_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub Enabled1_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub Enabled2_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub Enabled3_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub Enabled4_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub Enabled5_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub Enabled6_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub Enabled7_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub Enabled8_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub Enabled9_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
    Private Sub Enabled10_Click(ByVal sender As Object, ByVal e As EventArgs) : End Sub
#End Region

End Class

''' <summary>Switches of the grid builders; buildGrid runs unless DISABLE_USERCONTROL_BUILDGRID is set.</summary>
Friend Module FormGlobals
    Friend Const DISABLE_USERCONTROL_BUILDGRID As Boolean = False
End Module
