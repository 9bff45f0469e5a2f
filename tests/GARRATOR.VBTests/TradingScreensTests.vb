Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports GARRATOR.Base
Imports GARRATOR.Console
Imports MetaTraderApi
Imports Telerik.WinControls.UI

''' <summary>The MT4 terminal stand-in with a tick file, on the port the trading-screen tests use (in the console's scan range).</summary>
Public Class MT4TradingScreensFixture
    Inherits MT4TickFileFixture

    Public Shadows Const Port As Integer = 55557

    Public Sub New()
        MyBase.New(Port)
    End Sub
End Class

''' <summary>
''' The trading screens as the console joins them: frmMain opens, its account selector starts a
''' session on the terminal stand-in, the REST login (stand-in) lets actions through; each screen's
''' own handlers are driven and the effect is read at the terminal or in Settings.
''' </summary>
Public Class TradingScreensTests
    Implements IClassFixture(Of MT4TradingScreensFixture), IClassFixture(Of RestApiServerFixture), IDisposable

    Private Const Pip As Double = 0.0001
    Private ReadOnly terminal As New MetaTrader(Nothing, MT4TradingScreensFixture.Port)
    Private ReadOnly fixture As MT4TradingScreensFixture
    Private ReadOnly form As frmMain

    Public Sub New(aTerminal As MT4TradingScreensFixture, rest As RestApiServerFixture)
        fixture = aTerminal
        LicenseGrant.Enable()
        AddHandler Application.ThreadException, AddressOf UIFault
        If SyncManager.Instance Is Nothing Then
            Dim sync As New Control()
            Dim handle = sync.Handle
            SyncManager.Init(sync)
        End If
        MtConnectionManager.Init()
        ' The cubes show the symbols of the symbols file (frmSymbols edits it).
        Globals.SaveSymbols(New List(Of String) From {"EURUSD", "GBPUSD", "USDJPY"})
        ForgetClosedWindows()
        Settings.Instance.Username = RestApiServerFixture.Email
        Settings.Instance.Password = RestApiServerFixture.Password
        form = New frmMain()
        Try
            form.Show()
            Application.DoEvents()
            ' The Shown handler opens the account selector; its Select command starts the session.
            Dim selector As FrmSelectInstance = Nothing
            Dim ours As Func(Of DataGridViewRow, Boolean) = Function(r) TypeOf r.DataBoundItem Is MT4Gateway AndAlso CType(r.DataBoundItem, MT4Gateway).Port = MT4TradingScreensFixture.Port AndAlso CType(r.DataBoundItem, MT4Gateway).State <> MT4State.None
            WaitFor(Function()
                        selector = Application.OpenForms.OfType(Of FrmSelectInstance)().FirstOrDefault(Function(f) f.Owner Is form)
                        Return selector IsNot Nothing AndAlso Rows(Grid(selector, "rgAvailableInstances")).Any(ours)
                    End Function, "the terminal in the account choice")
            Dim rg = Grid(selector, "rgAvailableInstances")
            ClickCell(rg, Rows(rg).First(ours), 0)
            WaitFor(Function() RootManager.Instance.DataManager IsNot Nothing AndAlso RootManager.Instance.DataManager.IsAuthenticated, "REST login")
            NetPositionSource().DataSource = Nothing
        Catch
            Dispose()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' A grid bound to the session's lists may be painted while RootManager's refresh thread
    ''' changes them (the cross-thread fault, mended elsewhere); without a handler Mono would end
    ''' the application (and ask to confirm the exit) on such a paint fault.
    ''' </summary>
    Private Shared Sub UIFault(sender As Object, e As ThreadExceptionEventArgs)
        System.Console.WriteLine("UI fault: " & e.Exception.Message)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' RootManager's loop runs once per process: the session only leaves it.
        RootManager.Instance.DataManager = Nothing
        CallByName(Field(form, "UC_ManualTrading1"), "ShutDown", CallType.Method)
        For Each other In Application.OpenForms.Cast(Of Form)().ToList()
            other.Dispose()
        Next
        ForgetClosedWindows()
        RemoveHandler Application.ThreadException, AddressOf UIFault
        ' The settings the tests change go back to their defaults.
        With Settings.Instance
            .UseDefaultSL = False : .UseDefaultTP = False : .DefaultSLPips = 0 : .DefaultTPPips = 0
            .DefaultManager = "" : .UseDefaultManagerManualTrades = False : .DefaultOneClickLotSize = 0.1 : .CubeMode = 1
        End With
        For Each ticket In OpenTickets()
            terminal.OrderSelect(ticket, SelectMode.BY_TICKET)
            If terminal.OrderType() <= Op.SELL Then terminal.OrderClose(ticket, terminal.OrderLots(), terminal.OrderClosePrice(), 20) Else terminal.OrderDelete(ticket)
        Next
    End Sub

    ''' <summary>
    ''' The program has one main window for its life; the tests make one each, and a disposed one
    ''' would still hear the log and the trade-action queue (its handlers stay on these shared
    ''' objects): they leave.
    ''' </summary>
    Private Shared Sub ForgetClosedWindows()
        For Each source As Object In {Log.Instance, GARRATOR.Base.TradeActions.TradeActionsManager.Instance}
            For Each f In source.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
                Dim handlers = TryCast(f.GetValue(source), [Delegate])
                If handlers Is Nothing Then Continue For
                f.SetValue(source, [Delegate].Combine(handlers.GetInvocationList().Where(Function(h) Not (TypeOf h.Target Is Control AndAlso CType(h.Target, Control).IsDisposed)).ToArray()))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Workaround for the cross-thread grid fault (mended elsewhere): the session's trades and
    ''' net-position list change on RootManager's refresh thread, which makes the bound grids
    ''' rebuild their rows under a running handler; so a grid handler runs (and the net-position
    ''' grid is bound) only while that loop stands still (the setter of RootManager.DataManager
    ''' waits for the running pass).
    ''' </summary>
    Private Sub WhileTheSessionStandsStill(action As Action)
        RootManager.Instance.Pause()
        RootManager.Instance.DataManager = RootManager.Instance.DataManager
        Try
            action()
        Finally
            RootManager.Instance.Start()
        End Try
    End Sub

    Private Function NetPositionSource() As BindingSource
        Return CType(Field(Field(form, "UC_AccountGrid1"), "bndgSymbolSummary"), BindingSource)
    End Function

#Region "Account grid"

    <Fact>
    Public Sub ClosedAccountChoice_StopsListeningToTheGatewayList()
        ' The session's account choice has closed; a terminal joining and leaving the shared list
        ' (as MtConnectionManager commits it) must not fail in its disposed grid.
        Dim terminal As New MT4Gateway(-1)
        MtConnectionManager.Instance.Gateways.Add(terminal)
        MtConnectionManager.Instance.Gateways.Remove(terminal)
    End Sub

    <Fact>
    Public Sub CloseCommand_ClosesTheTradeAtTheTerminal()
        Dim ticket = Buy("EURUSD", 0.5)
        ClickCommand(ticket, "colClose")
        WaitFor(Function() Not OpenTickets().Contains(ticket))
    End Sub

    <Fact>
    Public Sub PartialCloseCommand_ClosesTheLotsEnteredInItsDialog()
        Dim ticket = Buy("EURUSD", 0.5)
        Answer(Of frmPartialClose)(Sub(d) SetNumber(d, "numCloseUnits", 0.2))
        ClickCommand(ticket, "colPartialClose")
        WaitFor(Function() Not OpenTickets().Contains(ticket))
        Assert.Equal(0.3, OpenTickets().Sum(Function(t) Lots(t)), 5)
    End Sub

    <Fact>
    Public Sub BreakEvenCommand_MovesTheStopToTheOpenPrice()
        Dim ticket = Buy("EURUSD", 0.5)
        fixture.Quote("EURUSD", fixture.Bid("EURUSD") + 30 * Pip)
        ClickCommand(ticket, "colBreakEven")
        WaitFor(Function() StopLoss(ticket) > 0)
        Assert.Equal(OpenPrice(ticket), StopLoss(ticket), 5)
    End Sub

    <Fact>
    Public Sub SetTPSLCommand_SetsBothLevelsInPipsFromTheOpenPrice()
        Dim ticket = Buy("EURUSD", 0.5)
        Answer(Of frmSetTPSLPips)(Sub(d)
                                      SetNumber(d, "numStopLoss", 30)
                                      SetNumber(d, "numTakeProfit", 60)
                                  End Sub)
        ClickCommand(ticket, "colSetTPSL")
        WaitFor(Function() TakeProfit(ticket) > 0)
        Assert.Equal(OpenPrice(ticket) - 30 * Pip, StopLoss(ticket), 5)
        Assert.Equal(OpenPrice(ticket) + 60 * Pip, TakeProfit(ticket), 5)
    End Sub

    <Fact>
    Public Sub SetTPSLCommand_OnAPendingOrder_ModifiesItsPriceAndStops()
        Dim price = Math.Round(fixture.Bid("EURUSD") + 50 * Pip, 5)
        Dim ticket = AtTerminal(Function(mt) mt.OrderSend("EURUSD", Op.BUYSTOP, 0.1, price, 0, 0, 0))
        WaitFor(Function() Row(ticket) IsNot Nothing)
        Answer(Of frmModifyPending)(Sub(d)
                                        d.Price = price + 10 * Pip
                                        d.StopLoss = price - 20 * Pip
                                        d.TakeProfit = price + 50 * Pip
                                    End Sub)
        ClickCommand(ticket, "colSetTPSL")
        WaitFor(Function() TakeProfit(ticket) > 0)
        Assert.Equal(price + 10 * Pip, OpenPrice(ticket), 5)
        Assert.Equal(price - 20 * Pip, StopLoss(ticket), 5)
        Assert.Equal(price + 50 * Pip, TakeProfit(ticket), 5)
    End Sub

    <Fact>
    Public Sub TradeManagerCommand_AppliesTheManagerOfItsDialog_AndRemovesIt()
        Dim ticket = Buy("EURUSD", 0.4)
        ' The dialog puts the trade's lots in the second target (LotSize): a break-even manager only.
        Answer(Of frmTradeManager)(Sub(d)
                                       CType(Field(d, "chkBE"), CheckBox).Checked = True
                                       CType(Field(d, "txtBEPips"), TextBox).Text = "10"
                                       CType(Field(d, "RadChkTP2"), CheckBox).Checked = False
                                   End Sub, "Submit")
        ClickCommand(ticket, "colTradeManager")
        ' The session's trade monitor works the manager: break even at 10 pips.
        fixture.Quote("EURUSD", OpenPrice(ticket) + 15 * Pip)
        WaitFor(Function() StopLoss(ticket) > 0)
        Assert.Equal(OpenPrice(ticket) + 10 * Pip, StopLoss(ticket), 5)
        Answer(Of frmTradeManager)(Nothing, "Remove manager")
        ClickCommand(ticket, "colTradeManager")
        Assert.Null(CType(Row(ticket).DataBoundItem, Trade).Manager)
    End Sub

    <Fact>
    Public Sub CancelledDialog_QueuesNothing()
        Dim ticket = Buy("EURUSD", 0.5)
        Answer(Of frmPartialClose)(Sub(d) SetNumber(d, "numCloseUnits", 0.2), "Cancel")
        ClickCommand(ticket, "colPartialClose")
        Answer(Of frmSetTPSLPips)(Sub(d) SetNumber(d, "numStopLoss", 30), "Cancel")
        ClickCommand(ticket, "colSetTPSL")
        Thread.Sleep(1500)
        Assert.Equal(0.5, Lots(ticket), 5)
        Assert.Equal(0.0, StopLoss(ticket))
    End Sub

    <Fact>
    Public Sub StopLossMenu_SetsThePipsChosenFromTheOpenPrice_AndRemovesTheStop()
        Dim ticket = Buy("EURUSD", 0.5)
        SelectRow(ticket)
        Press(CType(Field(Field(form, "UC_AccountGrid1"), "RadMnuSLFromOpen"), RadMenuItem).Items(2)) ' 30 pips
        WaitFor(Function() StopLoss(ticket) > 0)
        Assert.Equal(OpenPrice(ticket) - 30 * Pip, StopLoss(ticket), 5)
        Press(Field(Field(form, "UC_AccountGrid1"), "RadMnuSLRemove"))
        WaitFor(Function() StopLoss(ticket) = 0)
        ' With no row selected, the pips items set nothing.
        OpenGrid().ClearSelection()
        Press(CType(Field(Field(form, "UC_AccountGrid1"), "RadMnuSLFromOpen"), RadMenuItem).Items(2))
        Press(CType(Field(Field(form, "UC_AccountGrid1"), "RadMnuTP_Pip"), RadMenuItem).Items(0))
    End Sub

    <Fact>
    Public Sub DirectPriceMenu_SetsTheStopAndTargetPricesOfItsDialog()
        Dim ticket = Buy("EURUSD", 0.5)
        Dim open = OpenPrice(ticket)
        SelectRow(ticket)
        Dim dialog As frmSetTPSL = Nothing
        Answer(Of frmSetTPSL)(Sub(d)
                                  dialog = d
                                  d.SLPrice = open - 40 * Pip
                                  d.TPPrice = open + 80 * Pip
                              End Sub)
        Press(Field(Field(form, "UC_AccountGrid1"), "RadMnuTP_DirectPrice"))
        ' Each use of the menu releases its dialog.
        Assert.True(dialog.IsDisposed)
        WaitFor(Function() TakeProfit(ticket) > 0)
        Assert.Equal(open - 40 * Pip, StopLoss(ticket), 5)
        Assert.Equal(open + 80 * Pip, TakeProfit(ticket), 5)
    End Sub

    <Fact>
    Public Sub NetPositionCloseCommand_ClosesEveryTradeOfThatSymbol_AfterConfirmation()
        Dim euro1 = Buy("EURUSD", 0.1), euro2 = Buy("EURUSD", 0.2), pound = Buy("GBPUSD", 0.1)
        Dim net = Grid(Field(form, "UC_AccountGrid1"), "RG_SymbolSummary")
        WaitFor(Function() RootManager.Instance.DataManager.NewSymbolList.Count = 2)
        WhileTheSessionStandsStill(Sub()
                                       NetPositionSource().DataSource = RootManager.Instance.DataManager.NewSymbolList
                                       Answer(Of Form)(Nothing, "Yes", "MessageBoxForm")
                                       ClickCell(net, Rows(net).Single(Function(r) CType(r.DataBoundItem, TicketsBySymbolList).Symbol = "EURUSD"), net.Columns("Command").Index)
                                       NetPositionSource().DataSource = Nothing
                                   End Sub)
        WaitFor(Function() OpenTickets().SequenceEqual({pound}))
    End Sub

    <Fact>
    Public Sub OcoTab_ListsTheOpposingPendingOrders_AndItsCloseCommandDropsThePair()
        Dim bid = fixture.Bid("GBPUSD")
        AtTerminal(Function(mt) mt.OrderSend("GBPUSD", Op.BUYSTOP, 0.1, Math.Round(bid + 60 * Pip, 5), 0, 0, 0))
        AtTerminal(Function(mt) mt.OrderSend("GBPUSD", Op.SELLSTOP, 0.1, Math.Round(bid - 60 * Pip, 5), 0, 0, 0))
        Dim oco = Grid(Field(form, "UC_AccountGrid1"), "RadGridView1")
        WaitFor(Function() Rows(oco).Count = 1)
        ClickCell(oco, Rows(oco)(0), oco.Columns("cmd").Index)
        WaitFor(Function() Rows(oco).Count = 0 AndAlso RootManager.Instance.DataManager.OCO.Count = 0)
    End Sub

    <Fact>
    Public Sub AccountHistoryTab_ShowsTheClosedTrade()
        Dim ticket = Buy("EURUSD", 0.1)
        AtTerminal(Function(mt) mt.OrderClose(ticket, 0.1, mt.MarketInfo("EURUSD", InfoMode.BID), 20))
        Dim tabs = CType(Field(Field(form, "UC_AccountGrid1"), "tabstripMain"), TabControl)
        Dim history = Grid(Field(form, "UC_AccountGrid1"), "gvAccountHistory")
        WaitFor(Function()
                    tabs.SelectedIndex = If(tabs.SelectedIndex = 3, 0, 3)
                    Return Rows(history).Any(Function(r) CInt(r.Cells("TicketNumber").Value) = ticket)
                End Function)
    End Sub

#End Region

#Region "1-click cubes and the New Trade form"

    <Fact>
    Public Sub Cubes_OnePerSymbol_ShowTheTerminalsQuotes()
        Assert.Equal({"EURUSD", "GBPUSD", "USDJPY"}, Cubes().Select(Function(c) c.Symbol).ToArray())
        Dim bid = Math.Round(fixture.Bid("USDJPY") + 0.07, 3)
        fixture.Quote("USDJPY", bid)
        WaitFor(Function() CType(Field(Cube("USDJPY"), "radbtnSell"), Button).Text = bid.ToString())
    End Sub

    <Fact>
    Public Sub BuyButton_OpensAMarketOrderOfTheCubesLots()
        Dim pound = Cube("GBPUSD")
        CType(Field(pound, "txtLotSize"), TextBox).Text = "0.3"
        WaitFor(Function() CType(Field(pound, "radbtnBuy"), Button).Text <> "")
        ClickControl(Field(pound, "radbtnBuy"))
        WaitFor(Function() OpenTickets().Count = 1)
        Dim ticket = OpenTickets()(0)
        Assert.Equal(Op.BUY, Order(ticket, Function(mt) mt.OrderType()))
        Assert.Equal("GBPUSD", Order(ticket, Function(mt) mt.OrderSymbol()))
        Assert.Equal(0.3, Lots(ticket), 5)
    End Sub

    <Fact>
    Public Sub PlusButton_NewTradeForm_OpensAMarketOrderWithItsStopAndTarget()
        Dim dialog = NewTradeFrom("EURUSD")
        Dim bid = fixture.Bid("EURUSD")
        ' A submit that fails its checks leaves the dialog's quotes refreshing.
        Dim lots = CType(Field(dialog, "txtLotSize"), TextBox).Text
        SetText(dialog, "txtLotSize", "x")
        Answer(Of Form)(Nothing, "OK", "MessageBoxForm")
        ClickControl(Field(dialog, "btnSubmit"))
        fixture.Quote("EURUSD", bid + 5 * Pip)
        WaitFor(Function() CDbl(CType(Field(dialog, "txtBid"), TextBox).Text) = fixture.Bid("EURUSD"))
        SetText(dialog, "txtLotSize", lots)
        SetText(dialog, "txtStopLoss", Math.Round(bid - 40 * Pip, 5))
        SetText(dialog, "txtTakeProfit", Math.Round(bid + 80 * Pip, 5))
        ClickControl(Field(dialog, "btnSubmit"))
        WaitFor(Function() OpenTickets().Count = 1)
        Dim ticket = OpenTickets()(0)
        Assert.Equal(Op.BUY, Order(ticket, Function(mt) mt.OrderType()))
        WaitFor(Function() TakeProfit(ticket) > 0) ' set once the order is open
        Assert.Equal(Math.Round(bid - 40 * Pip, 5), StopLoss(ticket), 5)
        Assert.Equal(Math.Round(bid + 80 * Pip, 5), TakeProfit(ticket), 5)
    End Sub

    <Fact>
    Public Sub NewTradeForm_PendingOrder_IsPlacedThePipsChosenFromTheMarket_AndOnceFilledClosesAsABuy()
        Dim dialog = NewTradeFrom("EURUSD")
        Dim ask = terminal.MarketInfo("EURUSD", InfoMode.ASK)
        CType(Field(dialog, "rdoBuyStop"), RadRadioButton).ToggleState = Telerik.WinControls.Enumerations.ToggleState.On
        CType(Field(dialog, "cboPendingPips"), ComboBox).Text = "25"
        ClickControl(Field(dialog, "btnSubmit"))
        WaitFor(Function() OpenTickets().Count = 1)
        Dim ticket = OpenTickets()(0)
        Assert.Equal(Op.BUYSTOP, Order(ticket, Function(mt) mt.OrderType()))
        Assert.Equal(ask + 25 * Pip, OpenPrice(ticket), 5)
        ' The market moves through it: the terminal fills it, and the console closes the buy it became.
        fixture.Quote("EURUSD", fixture.Bid("EURUSD") + 40 * Pip)
        WaitFor(Function() CType(Row(ticket).DataBoundItem, Trade).Direction = TradeDirection.Buy)
        ClickCommand(ticket, "colClose")
        WaitFor(Function() Not OpenTickets().Contains(ticket))
    End Sub

    <Fact>
    Public Sub NewTradeForm_SizedByRisk_OpensTheLotsThatRiskThatShareOfTheBalanceAtTheStop()
        Dim dialog = NewTradeFrom("EURUSD")
        ' Lots and a stop that risk more than the spinner's 100% first.
        SetText(dialog, "txtLotSize", 100)
        SetText(dialog, "txtStopLoss", Math.Round(fixture.Bid("EURUSD") - 500 * Pip, 5))
        CType(Field(dialog, "cboStopLossPips"), ComboBox).Text = "50"
        CType(Field(dialog, "rdoRisk"), RadRadioButton).ToggleState = Telerik.WinControls.Enumerations.ToggleState.On
        CType(Field(dialog, "numRisk"), NumericUpDown).Value = 2
        ' 2% of the balance lost over 50 pips, a pip of one lot of EURUSD being worth 10 USD.
        Dim expected = Math.Round(terminal.AccountBalance() * 0.02 / 50 / 10, 2)
        Assert.Equal(expected, CDbl(CType(Field(dialog, "txtLotSize"), TextBox).Text), 5)
        ClickControl(Field(dialog, "btnSubmit"))
        WaitFor(Function() OpenTickets().Count = 1)
        Assert.Equal(expected, Lots(OpenTickets()(0)), 5)
    End Sub

    <Fact>
    Public Sub OrdersOpenedWithStops_LeaveTheOtherTradesStopsAndTargetsAlone()
        ' The session sets a new order's stop and target on the UI thread while its refresh pass reads the other trades.
        Dim others = {Buy("EURUSD", 0.1), Buy("GBPUSD", 0.1), Buy("EURGBP", 0.1), Buy("EURUSD", 0.1)}
        Dim session = RootManager.Instance.DataManager
        Dim heard As New List(Of String)
        Dim onStop As TradeStopLossSetEventHandler = Sub(t, v) If others.Contains(t.Ticket) Then heard.Add("stop loss of " & t.Ticket & ": " & v)
        Dim onTarget As TradeTakeProfitSetEventHandler = Sub(t, v) If others.Contains(t.Ticket) Then heard.Add("take profit of " & t.Ticket & ": " & v)
        AddHandler session.TradeStopLossSet, onStop
        AddHandler session.TradeTakeProfitSet, onTarget
        Try
            For i = 1 To 10
                Dim bid = fixture.Bid("USDJPY")
                Dim order As New Order With {.Symbol = "USDJPY", .TradeType = Op.BUY, .Lots = 0.01, .SLPrice = Math.Round(bid - 0.5, 3), .TPPrice = Math.Round(bid + 1, 3)}
                session.OpenOrder(order)
                WaitFor(Function()
                            SyncLock session.MetaTrader
                                Return order.Ticket > 0 AndAlso session.TradeList.Any(Function(t) t.Ticket = order.Ticket AndAlso t.OrderTakeProfit > 0)
                            End SyncLock
                        End Function)
            Next
            Assert.Empty(heard)
        Finally
            RemoveHandler session.TradeStopLossSet, onStop
            RemoveHandler session.TradeTakeProfitSet, onTarget
        End Try
    End Sub

#End Region

#Region "Trade-manager profiles"

    <Fact>
    Public Sub TradeManagersPanel_AddsEditsAndDeletesAProfile()
        Dim panel = Field(form, "UC_TradeManagers1")
        Answer(Of frmTradeManager)(Sub(d)
                                       SetText(d, "txtProfileName", "ScreensAdd")
                                       CType(Field(d, "chkBE"), CheckBox).Checked = True
                                       SetText(d, "txtBEPips", 12)
                                   End Sub, "Submit")
        ClickControl(Field(panel, "btnAddManagerProfile"))
        Assert.Equal(12, Globals.GetTradeManagerProfileByName("ScreensAdd").BEAtPips)
        Dim profiles = Grid(panel, "RG_ManagerProfiles")
        Dim listed = Function() Rows(profiles).SingleOrDefault(Function(r) CType(r.DataBoundItem, TradeManager).ProfileName = "ScreensAdd")
        Answer(Of frmTradeManager)(Sub(d) SetText(d, "txtBEPips", 15), "Submit")
        ClickCell(profiles, listed(), profiles.Columns("EditColumn").Index)
        Assert.Equal(15, Globals.GetTradeManagerProfileByName("ScreensAdd").BEAtPips)
        Answer(Of Form)(Nothing, "Yes", "MessageBoxForm")
        ClickCell(profiles, listed(), profiles.Columns("DeleteColumn").Index)
        Assert.Null(listed())
        Assert.Equal(0, Globals.GetTradeManagerProfileByName("ScreensAdd").BEAtPips)
    End Sub

    <Fact>
    Public Sub ProfileChosenForATrade_SplitsItsLotsOverTheTargets_NeverBelowTheMinimumLot()
        Globals.SaveTradeManagerProfile(New TradeManager With {.ProfileName = "ScreensSplit", .UseTP1 = True, .TP1PipsUpTrigger = 20, .TP1LotPercentage = 50,
                                        .UseTP2 = True, .TP2PipsUpTrigger = 40, .TP2LotPercentage = 30, .UseTP3 = True, .TP3PipsUpTrigger = 60, .TP3LotPercentage = 20})
        Try
            Dim ticket = Buy("EURUSD", 0.03)
            Answer(Of frmTradeManager)(Sub(d)
                                           Dim profiles = CType(Field(d, "cboProfile"), ComboBox)
                                           profiles.SelectedItem = profiles.Items.Cast(Of TradeManager)().Single(Function(m) m.ProfileName = "ScreensSplit")
                                           GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(profiles, {EventArgs.Empty})
                                       End Sub, "Submit")
            ClickCommand(ticket, "colTradeManager")
            ' 0.03 lots: half rounds up to 0.02, 30% (0.009) is raised to the minimum lot 0.01, nothing is left for 20%.
            Dim manager = CType(Row(ticket).DataBoundItem, Trade).Manager
            Assert.Equal({0.02, 0.01, 0.0}, {manager.TP1LotSize, manager.TP2LotSize, manager.TP3LotSize})
            Assert.Equal({True, True, False}, {manager.UseTP1, manager.UseTP2, manager.UseTP3})
        Finally
            Globals.DeleteTradeManager("ScreensSplit")
        End Try
    End Sub

#End Region

#Region "Ribbon"

    <Fact>
    Public Sub OneClickLots_EditedInTheRibbon_AreStoredAndSetOnEveryCube()
        Press(Field(form, "btnEdit1ClickLotSize"))
        SetText(form, "txt1ClickLots", 0.25)
        Press(Field(form, "btnEdit1ClickLotSize"))
        Assert.Equal(0.25, Settings.Instance.DefaultOneClickLotSize)
        Assert.All(Cubes(), Sub(c) Assert.Equal(0.25.ToString(), CType(Field(c, "txtLotSize"), TextBox).Text))
    End Sub

    <Fact>
    Public Sub DefaultStopLossAndTakeProfit_SetInTheRibbon_AreGivenToANewTrade()
        CType(Field(form, "chkUseDefaultStopLoss"), RadCheckBoxElement).ToggleState = Telerik.WinControls.Enumerations.ToggleState.On
        SetText(form, "txtDefaultStopLoss", 25)
        Press(Field(form, "btnEditDefaultStopLoss"))
        CType(Field(form, "chkUseDefaultTP"), RadCheckBoxElement).ToggleState = Telerik.WinControls.Enumerations.ToggleState.On
        SetText(form, "txtDefaultTPPipsValue", 50)
        Press(Field(form, "btnEditDefaultTP"))
        Assert.Equal({25, 50}, {Settings.Instance.DefaultSLPips, Settings.Instance.DefaultTPPips})
        Dim ticket = Buy("EURUSD", 0.1)
        WaitFor(Function() TakeProfit(ticket) > 0)
        Assert.Equal(OpenPrice(ticket) - 25 * Pip, StopLoss(ticket), 5)
        Assert.Equal(OpenPrice(ticket) + 50 * Pip, TakeProfit(ticket), 5)
    End Sub

    <Fact>
    Public Sub CubeMode_FlagsOrText_IsStoredAndShownByTheCubes()
        CType(Field(form, "rdoFlags"), RadRadioButtonElement).ToggleState = Telerik.WinControls.Enumerations.ToggleState.On
        Assert.Equal(2, Settings.Instance.CubeMode)
        Assert.Equal(Telerik.WinControls.DisplayStyle.Image, CType(Field(Cube("EURUSD"), "radbtnBuy"), RadButton).DisplayStyle)
        CType(Field(form, "rdoText"), RadRadioButtonElement).ToggleState = Telerik.WinControls.Enumerations.ToggleState.On
        Assert.Equal(1, Settings.Instance.CubeMode)
        Assert.Equal(Telerik.WinControls.DisplayStyle.Text, CType(Field(Cube("EURUSD"), "radbtnBuy"), RadButton).DisplayStyle)
    End Sub

    <Fact>
    Public Sub EditMandate_StoresTheTriggersOfItsForm()
        Press(Field(form, "btnEditMandate1"))
        Dim mandate = Application.OpenForms.OfType(Of frmMandateNew)().Single()
        SetNumber(mandate, "numLossTrigger", 5)
        CType(Field(mandate, "chkLossPartial"), CheckBox).Checked = True
        SetNumber(mandate, "numLossPercent", 50)
        SetNumber(mandate, "numProfitTrigger", 8)
        ClickControl(Field(mandate, "btnSave"))
        Assert.Equal({5.0, 50.0, 8.0}, {Settings.Instance.FloatingLossPercentTrigger, Settings.Instance.FloatingLossClosePartialPercent, Settings.Instance.FloatingProfitPercentTrigger})
        Assert.True(Settings.Instance.FloatingLossUseClosePartial)
        Assert.False(mandate.Visible)
    End Sub

    <Fact>
    Public Sub DefaultManager_ChosenInTheRibbon_ManagesNewManualTrades()
        Dim panel = Field(form, "UC_TradeManagers1")
        Answer(Of frmTradeManager)(Sub(d)
                                       SetText(d, "txtProfileName", "ScreensDefault")
                                       CType(Field(d, "chkBE"), CheckBox).Checked = True
                                       SetText(d, "txtBEPips", 10)
                                   End Sub, "Submit")
        ClickControl(Field(panel, "btnAddManagerProfile"))
        Try
            Dim menu = CType(Field(form, "ddbManagerName"), RadDropDownButtonElement)
            Press(menu.Items.Single(Function(i) i.Text = "ScreensDefault"))
            CType(Field(form, "chkUseDefaultManagerManualTrades"), RadCheckBoxElement).ToggleState = Telerik.WinControls.Enumerations.ToggleState.On
            Assert.Equal("ScreensDefault", Settings.Instance.DefaultManager)
            ' The session gives a new manual trade a manager made from the default profile (whose
            ' file name comes from hidden strings, so its levels stay empty here).
            Dim ticket = Buy("EURUSD", 0.2)
            WaitFor(Function() CType(Row(ticket).DataBoundItem, Trade).Manager IsNot Nothing)
        Finally
            Globals.DeleteTradeManager("ScreensDefault")
        End Try
    End Sub

    <Fact>
    Public Sub CloseAll_AsksFirst_AndClosesEveryTradeOnYes()
        Buy("EURUSD", 0.1)
        Buy("GBPUSD", 0.1)
        Answer(Of Form)(Nothing, "No", "MessageBoxForm")
        Press(Field(form, "btnCloseAllTrades"))
        Thread.Sleep(1000)
        Assert.Equal(2, OpenTickets().Count)
        Answer(Of Form)(Nothing, "Yes", "MessageBoxForm")
        Press(Field(form, "btnCloseAllTrades"))
        WaitFor(Function() OpenTickets().Count = 0)
    End Sub

#End Region

#Region "Helpers"

    ''' <summary>A market buy at the terminal, once the open-positions grid lists it.</summary>
    Private Function Buy(symbol As String, lots As Double) As Integer
        Dim ticket = AtTerminal(Function(mt) mt.OrderSend(symbol, Op.BUY, lots, mt.MarketInfo(symbol, InfoMode.ASK), 20, 0, 0))
        Assert.True(ticket > 0)
        WaitFor(Function() Row(ticket) IsNot Nothing)
        Return ticket
    End Function

    Private Function OpenGrid() As RadGridView
        Return Grid(Field(form, "UC_AccountGrid1"), "RG_OpenPositions")
    End Function

    Private Function Row(ticket As Integer) As DataGridViewRow
        Return Rows(OpenGrid()).FirstOrDefault(Function(r) CType(r.DataBoundItem, Trade).Ticket = ticket)
    End Function

    ''' <summary>Clicks the row command of the trade's row in the open-positions grid.</summary>
    Private Sub ClickCommand(ticket As Integer, column As String)
        WhileTheSessionStandsStill(Sub()
                                       WaitFor(Function() Row(ticket) IsNot Nothing)
                                       ClickCell(OpenGrid(), Row(ticket), OpenGrid().Columns(column).Index)
                                   End Sub)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A call at the terminal while the session's loop stands still: the terminal keeps one
    ''' selected order for all its clients, so the test's reads must not interleave the session's.
    ''' </summary>
    Private Function AtTerminal(Of T)(read As Func(Of MetaTrader, T)) As T
        Dim result As T
        WhileTheSessionStandsStill(Sub() result = read(terminal))
        Return result
    End Function

    Private Function OpenTickets() As List(Of Integer)
        Return AtTerminal(Function(mt) Enumerable.Range(0, mt.OrdersTotal()).Where(Function(i) mt.OrderSelect(i, SelectMode.BY_POS, PoolMode.TRADES)).Select(Function(i) mt.OrderTicket()).ToList())
    End Function

    ''' <summary>A field of the open order with this ticket.</summary>
    Private Function Order(Of T)(ticket As Integer, read As Func(Of MetaTrader, T)) As T
        Return AtTerminal(Function(mt)
                              Assert.True(mt.OrderSelect(ticket, SelectMode.BY_TICKET, PoolMode.TRADES))
                              Return read(mt)
                          End Function)
    End Function

    Private Function Lots(ticket As Integer) As Double
        Return Order(ticket, Function(mt) mt.OrderLots())
    End Function

    Private Function OpenPrice(ticket As Integer) As Double
        Return Order(ticket, Function(mt) mt.OrderOpenPrice())
    End Function

    Private Function StopLoss(ticket As Integer) As Double
        Return Order(ticket, Function(mt) mt.OrderStopLoss())
    End Function

    Private Function TakeProfit(ticket As Integer) As Double
        Return Order(ticket, Function(mt) mt.OrderTakeProfit())
    End Function

    ''' <summary>
    ''' Answers the next dialog of type T (a timer on the UI thread runs inside its modal loop):
    ''' fills it, then clicks its button.
    ''' </summary>
    Private Shared Sub Answer(Of T As Form)(fill As Action(Of T), Optional button As String = "OK", Optional typeName As String = Nothing)
        WhenShown(Of T)(Sub(dialog)
                            If fill IsNot Nothing Then fill(dialog)
                            All(dialog).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = button).PerformClick()
                        End Sub, typeName)
    End Sub

    ''' <summary>A click on a ribbon or menu element (RadItem.OnClick, as its ToolStrip item raises it).</summary>
    Private Shared Sub Press(element As Object)
        GetType(Telerik.WinControls.RadItem).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(element, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>Makes the trade's row the selected one (a right click on it does).</summary>
    Private Sub SelectRow(ticket As Integer)
        OpenGrid().CurrentCell = Row(ticket).Cells(0)
    End Sub

    Private Function Cubes() As List(Of UC_ManuTrader)
        Return CType(Field(form, "UC_ManualTrading1"), Control).Controls.OfType(Of UC_ManuTrader)().ToList()
    End Function

    Private Function Cube(symbol As String) As UC_ManuTrader
        Return Cubes().Single(Function(c) c.Symbol = symbol)
    End Function

    ''' <summary>The New Trade form the cube's "+" (buy) opens, once it shows the quote.</summary>
    Private Function NewTradeFrom(symbol As String) As frmNewTrade
        ClickControl(Field(Cube(symbol), "RadBtnRight"))
        Dim dialog As frmNewTrade = Nothing
        WaitFor(Function()
                    dialog = Application.OpenForms.OfType(Of frmNewTrade)().FirstOrDefault(Function(f) f.Visible)
                    Return dialog IsNot Nothing AndAlso CType(Field(dialog, "txtAsk"), TextBox).Text <> ""
                End Function)
        Return dialog
    End Function

    ''' <summary>A click on a control (Control.OnClick, as a mouse click raises it).</summary>
    Private Shared Sub ClickControl(control As Object)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>Types a value into a text box or a ribbon text element.</summary>
    Private Shared Sub SetText(owner As Object, name As String, value As Object)
        CallByName(Field(owner, name), "Text", CallType.Let, Convert.ToString(value, Globalization.CultureInfo.CurrentCulture))
    End Sub

    Private Shared Sub SetNumber(owner As Object, name As String, value As Double)
        CType(Field(owner, name), NumericUpDown).Value = CDec(value)
    End Sub

    ''' <summary>Pumps the UI until the condition holds (30 s at most).</summary>
    Private Shared Sub WaitFor(condition As Func(Of Boolean), Optional what As String = Nothing)
        For i = 0 To 600
            Application.DoEvents()
            If condition() Then Return
            Thread.Sleep(50)
        Next
        Assert.True(condition(), what)
    End Sub

    Private Shared Function Grid(owner As Object, name As String) As RadGridView
        Return CType(Field(owner, name), RadGridView)
    End Function

    Private Shared Function Rows(g As RadGridView) As IEnumerable(Of DataGridViewRow)
        Return g.Rows.Cast(Of DataGridViewRow)().ToList()
    End Function

    ''' <summary>A click on a cell's content, as the grid raises it (command cells raise CommandCellClick).</summary>
    Private Shared Sub ClickCell(g As RadGridView, row As DataGridViewRow, column As Integer)
        GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {New DataGridViewCellEventArgs(column, row.Index)})
    End Sub

#End Region

End Class
