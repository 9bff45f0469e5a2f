using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using GARRATOR.Base;
using GARRATOR.Base.Data;
using GARRATOR.Base.Rest;
using GARRATOR.Base.TradeActions;
using MetaTraderApi;
using Xunit;

/// <summary>
/// The MT4 terminal stand-in on a port of its own with a tick file: its quotes stand still until
/// Quote moves them.
/// </summary>
public class MT4TickFileFixture : MT4TerminalFixture
{
    public new const int Port = 55591;
    readonly string TickFile;
    readonly MetaTrader client;

    public MT4TickFileFixture() : this(Port) { }

    /// <summary>The stand-in with a tick file on another port.</summary>
    protected MT4TickFileFixture(int port) : base(port, "1 \"" + Fresh(TickFileOf(port)) + "\"")
    {
        TickFile = TickFileOf(port);
        client = new MetaTrader(null, port);
    }

    static string TickFileOf(int port) { return Path.Combine(Path.GetTempPath(), "MT4TerminalTests-" + port + "-ticks.txt"); }

    static string Fresh(string file)
    {
        File.Delete(file);
        return file;
    }

    public double Bid(string symbol) { return client.MarketInfo(symbol, InfoMode.BID); }

    /// <summary>Moves the symbol's bid (the ask follows at its spread) and waits for the terminal to show it.</summary>
    public void Quote(string symbol, double bid)
    {
        bid = Math.Round(bid, 5);
        File.AppendAllText(TickFile, symbol + " " + bid.ToString(CultureInfo.InvariantCulture) + "\n");
        for (int i = 0; i < 100 && Math.Abs(Bid(symbol) - bid) > 1e-9; i++) Thread.Sleep(50);
        Assert.Equal(bid, Bid(symbol), 9);
    }
}

/// <summary>
/// Trade actions as the console runs them: a session on the MT4 terminal stand-in (gateway,
/// DataManager, RootManager's loop), actions queued on TradeActionsManager; the session's trade
/// monitor and mandate; the REST publishers against the REST stand-in.
/// </summary>
public class TradeActionTests : IClassFixture<MT4TickFileFixture>, IClassFixture<RestApiServerFixture>, IDisposable
{
    const double Pip = 0.0001;
    readonly MT4TickFileFixture terminal;
    readonly RestApiServerFixture rest;
    readonly DataManager session;

    public TradeActionTests(MT4TickFileFixture terminal, RestApiServerFixture rest)
    {
        BaseTestSetup.Enable();
        this.terminal = terminal;
        this.rest = rest;
        var gateway = new MT4Gateway(MT4TickFileFixture.Port);
        gateway.Connect();
        session = new DataManager(gateway);
        RootManager.Instance.DataManager = session;
        RootManager.Instance.Start();
    }

    public void Dispose()
    {
        Settings.Instance.MandateEnabled = false;
        Run(new CloseAllTradeAction(session.MetaTrader, Trades()));
        RootManager.Instance.DataManager = null;
    }

    /// <summary>The session's open trades, read under the lock its refresh pass takes.</summary>
    List<Trade> Trades()
    {
        lock (session.MetaTrader) return session.TradeList.ToList();
    }

    static void Run(TradeAction action)
    {
        Assert.True(TradeActionsManager.Instance.Enqueue(action));
        Assert.True(Task.Run(() => action.WaitForCompletion()).Wait(30000), action.GetType().Name + " did not complete");
    }

    Trade Listed(int ticket)
    {
        BaseTestSetup.WaitFor(() => Trades().Any(t => t.Ticket == ticket));
        return Trades().Single(t => t.Ticket == ticket);
    }

    Trade Open(string symbol, Op type, double lots, TradeManager manager = null, double price = 0)
    {
        var open = new OpenTradeAction(session.MetaTrader, 0, symbol, type, lots, price, 0, 0, manager);
        Run(open);
        Assert.True(open.Ticket > 0);
        return Listed(open.Ticket);
    }

    [Fact]
    public void OpenedTradeJoinsTheOpenTradesAndIsClosed()
    {
        var open = new OpenTradeAction(session.MetaTrader, new Order { Symbol = "EURUSD", TradeType = Op.BUY, Lots = 0.2, OrderComment = "test" });
        Run(open);
        Assert.True(open.IsSuccessful);
        Assert.True(open.Ticket > 0);

        BaseTestSetup.WaitFor(() => session.OpenTrades.Any(t => t.Ticket == open.Ticket));
        Trade trade = session.OpenTrades.Single(t => t.Ticket == open.Ticket);
        Assert.Equal(TradeDirection.Buy, trade.Direction);
        Assert.Equal("EURUSD", trade.Symbol);
        Assert.Equal(0.2, trade.LotSize, 5);
        Assert.False(trade.IsClosed);

        var close = new CloseTradeAction(session.MetaTrader, trade);
        Run(close);
        Assert.True(close.IsSuccessful);
        BaseTestSetup.WaitFor(() => session.OpenTrades.All(t => t.Ticket != open.Ticket));
        Assert.True(trade.IsClosed);
    }

    [Fact]
    public void PendingOrderFromOpenOrder_GetsItsStopLossAndTakeProfit_AndStaysPending()
    {
        double ask = terminal.Bid("EURUSD") + 12 * Pip / 10, entry = Math.Round(ask + 50 * Pip, 5);
        var order = new Order { Symbol = "EURUSD", TradeType = Op.BUYSTOP, Lots = 0.1, OpenPrice = entry, SLPrice = Math.Round(entry - 30 * Pip, 5), TPPrice = Math.Round(entry + 60 * Pip, 5) };
        session.OpenOrder(order);

        BaseTestSetup.WaitFor(() => order.Ticket > 0 && Trades().Any(t => t.Ticket == order.Ticket && t.OrderTakeProfit > 0));
        Trade pending = Listed(order.Ticket);
        Assert.Equal(TradeDirection.BuyStop, pending.Direction);
        Assert.Equal(order.SLPrice, pending.OrderStopLoss, 5);
        Assert.Equal(order.TPPrice, pending.OrderTakeProfit, 5);
        Thread.Sleep(1500); // a few ticks: an order modified with an expiry of "now" would be gone
        Assert.Contains(Trades(), t => t.Ticket == order.Ticket);
    }

    [Fact]
    public void OcoPair_ClosingOneOrderDeletesTheOther()
    {
        double bid = terminal.Bid("GBPUSD");
        var first = new Order { Symbol = "GBPUSD", TradeType = Op.BUYSTOP, Lots = 0.1, OpenPrice = Math.Round(bid + 60 * Pip, 5) };
        session.OpenOrder(first);
        BaseTestSetup.WaitFor(() => first.Ticket > 0);
        var second = new Order { Symbol = "GBPUSD", TradeType = Op.SELLSTOP, Lots = 0.1, OpenPrice = Math.Round(bid - 60 * Pip, 5), OCOTrade = Listed(first.Ticket) };
        session.OpenOrder(second);
        BaseTestSetup.WaitFor(() => session.OCO.Count == 1);
        Assert.Equal(second.Ticket, session.OCO[0].Order1Trade.Ticket);

        Run(new CloseTradeAction(session.MetaTrader, Listed(second.Ticket)));
        BaseTestSetup.WaitFor(() => !Trades().Any(t => t.Ticket == first.Ticket || t.Ticket == second.Ticket));
        Assert.Empty(session.OCO);
    }

    [Fact]
    public void StopLossTakeProfitAndBoth_AreSetFromPipsOrPriceAndRemoved()
    {
        Trade trade = Open("EURUSD", Op.BUY, 0.1);
        double open = trade.OrderOpenPrice;

        Run(new StopLossTradeAction(session.MetaTrader, trade, StopLossPipType.FromOrderOpenPrice, 20, 0));
        BaseTestSetup.WaitFor(() => Math.Abs(trade.OrderStopLoss - (open - 20 * Pip)) < 1e-6);
        Run(new TakeProfitTradeAction(session.MetaTrader, trade, TakeProfitPipType.FromOrderOpenPrice, 40, 0));
        BaseTestSetup.WaitFor(() => Math.Abs(trade.OrderTakeProfit - (open + 40 * Pip)) < 1e-6);
        Run(new StopLossTakeProfitTradeAction(session.MetaTrader, trade, StopLossPipType.DirectPrice, 0, Math.Round(open - 35 * Pip, 5), TakeProfitPipType.DirectPrice, 0, Math.Round(open + 70 * Pip, 5)));
        BaseTestSetup.WaitFor(() => Math.Abs(trade.OrderStopLoss - (open - 35 * Pip)) < 1e-6 && Math.Abs(trade.OrderTakeProfit - (open + 70 * Pip)) < 1e-6);
        Run(new StopLossTradeAction(session.MetaTrader, trade, StopLossPipType.Remove, 0, 0));
        BaseTestSetup.WaitFor(() => trade.OrderStopLoss == 0);
        Assert.Equal(open + 70 * Pip, trade.OrderTakeProfit, 5);
    }

    [Fact]
    public void BreakEven_MovesTheStopOfATradeInProfitToItsOpenPrice()
    {
        Trade trade = Open("EURUSD", Op.SELL, 0.1);
        terminal.Quote("EURUSD", trade.OrderOpenPrice - 30 * Pip);
        Run(new BreakEvenTradeAction(session.MetaTrader, trade));
        BaseTestSetup.WaitFor(() => trade.OrderStopLoss > 0);
        Assert.Equal(trade.OrderOpenPrice, trade.OrderStopLoss, 5);
    }

    [Fact]
    public void PartialCloseAtTP1_LeavesTheRestWithTheManager_AndPublishesTheTradeEvent()
    {
        var manager = new TradeManager { ProfileName = "Partial", UseTP1 = true, TP1LotSize = 0.1 };
        Trade trade = Open("EURUSD", Op.BUY, 0.3, manager);
        Assert.Same(manager, trade.Manager);

        var partial = new PartialCloseTradeAction(session.MetaTrader, trade, session.Account, 0.1, true, false, false, false);
        Run(partial);
        Assert.True(partial.IsSuccessful);
        BaseTestSetup.WaitFor(() => Trades().Any(t => t.OrderComment == "from #" + trade.Ticket));
        Trade rest = Trades().Single(t => t.OrderComment == "from #" + trade.Ticket);
        Assert.Equal(0.2, rest.LotSize, 5);
        Assert.Same(manager, rest.Manager);
        Assert.True(manager.TP1Executed);
        Assert.Contains("\"stat\":\"ok\"", this.rest.WaitForRequest("garrator.publish.tradeEvent"));
    }

    [Fact]
    public void ModifiedPendingOrder_TakesTheNewPriceAndStops()
    {
        double bid = terminal.Bid("EURUSD");
        Trade pending = Open("EURUSD", Op.SELLLIMIT, 0.1, price: Math.Round(bid + 40 * Pip, 5));
        double price = Math.Round(bid + 50 * Pip, 5);
        Run(new ModifyTradeAction(session.MetaTrader, pending, "EURUSD", price, Math.Round(price + 20 * Pip, 5), Math.Round(price - 40 * Pip, 5)));
        BaseTestSetup.WaitFor(() => Math.Abs(pending.OrderOpenPrice - price) < 1e-6 && Math.Abs(pending.OrderStopLoss - (price + 20 * Pip)) < 1e-6 && Math.Abs(pending.OrderTakeProfit - (price - 40 * Pip)) < 1e-6);
    }

    [Fact]
    public void CloseBySymbol_ClosesThatSymbolOnly_AndCloseAllTheRest()
    {
        Trade closed = Open("GBPUSD", Op.BUY, 0.1);
        Open("GBPUSD", Op.SELL, 0.1);
        Trade other = Open("EURUSD", Op.BUY, 0.1);
        TicketsBySymbolList gbp = null;
        BaseTestSetup.WaitFor(() => (gbp = session.NewSymbolList.FirstOrDefault(l => l.Symbol == "GBPUSD" && l.Count == 2)) != null);

        var bySymbol = new CloseBySymbolTradeAction(session.MetaTrader, Trades(), gbp);
        Run(bySymbol);
        Assert.True(bySymbol.IsSuccessful);
        BaseTestSetup.WaitFor(() => Trades().All(t => t.Symbol != "GBPUSD"));
        Assert.Contains(Trades(), t => t.Ticket == other.Ticket);
        // A trade whose symbol has no group left takes no other symbol's group with it.
        lock (session.MetaTrader) session.NewSymbolList.RemoveItemByTicket(closed);
        Assert.Contains(session.NewSymbolList, l => l.Symbol == "EURUSD");

        Run(new CloseAllTradeAction(session.MetaTrader, Trades()));
        BaseTestSetup.WaitFor(() => Trades().Count == 0);
    }

    [Fact]
    public void FloatingLossMandate_ClosesItsPercentageOfEachTrade()
    {
        Trade trade = Open("EURUSD", Op.BUY, 0.4);
        Settings settings = Settings.Instance;
        // A fresh buy is down by the spread, so any loss trigger above zero is reached.
        settings.FloatingLossPercentTrigger = 1e-9;
        settings.FloatingLossUseClosePartial = true;
        settings.FloatingLossClosePartialPercent = 50;
        settings.MandateEnabled = true;
        try
        {
            BaseTestSetup.WaitFor(() => Trades().Any(t => t.OrderComment == "from #" + trade.Ticket));
            Assert.Equal(0.2, Trades().Single(t => t.OrderComment == "from #" + trade.Ticket).LotSize, 5);
        }
        finally
        {
            settings.MandateEnabled = false;
            settings.FloatingLossPercentTrigger = 0;
        }
    }

    [Fact]
    public void FloatingProfitMandate_IsReported_AndClosesTheTrades()
    {
        Trade trade = Open("EURUSD", Op.BUY, 0.2);
        Settings settings = Settings.Instance;
        double reached = 0;
        FloatingProfitTriggerReachedEventHandler report = (equity, balance, profit, percent) => reached = percent;
        session.FloatingProfitTriggerReached += report;
        settings.FloatingProfitPercentTrigger = 1;
        settings.FloatingProfitUseClosePartial = true;
        settings.FloatingProfitClosePartialPercent = 100;
        settings.MandateEnabled = true;
        try
        {
            terminal.Quote("EURUSD", trade.OrderOpenPrice + 80 * Pip); // 0.2 lots * 80 pips = 160 on 10000
            BaseTestSetup.WaitFor(() => Trades().All(t => t.Ticket != trade.Ticket));
            Assert.True(reached >= 0.01);
            Assert.DoesNotContain(Trades(), t => t.OrderComment == "from #" + trade.Ticket);
        }
        finally
        {
            settings.MandateEnabled = false;
            settings.FloatingProfitPercentTrigger = 0;
        }
    }

    [Fact]
    public void TradeMonitor_SetsBreakEven_ThenClosesEachTakeProfitLevelOnce()
    {
        Trade closed = Open("EURUSD", Op.BUY, 0.1);
        Trade trade = Open("EURUSD", Op.BUY, 0.3);
        var manager = new TradeManager { ProfileName = "Monitor", UseBE = true, BEAtPips = 10, UseTP1 = true, TP1PipsUpTrigger = 20, TP1LotSize = 0.1, UseTP2 = true, TP2PipsUpTrigger = 40, TP2LotSize = 0.1 };
        trade.Manager = manager; // as the console applies a profile to an open trade
        double open = trade.OrderOpenPrice;

        // While the refresh pass stands still, an order closed at the terminal and one it doesn't
        // know stay in the list ahead of the trade; the trade is still managed.
        RootManager.Instance.Pause();
        RootManager.Instance.DataManager = session; // waits for the running pass
        var unknown = new Trade(999999, "USD") { Symbol = "EURUSD", Direction = TradeDirection.Buy, LotSize = 0.1 };
        lock (session.MetaTrader)
        {
            Assert.True(session.MetaTrader.OrderClose(closed.Ticket, 0.1, terminal.Bid("EURUSD"), 20));
            session.TradeList.Remove(closed);
            session.TradeList.Insert(0, closed);
            session.TradeList.Insert(0, unknown);
        }
        terminal.Quote("EURUSD", open + 15 * Pip);
        BaseTestSetup.WaitFor(() => { lock (session.MetaTrader) return session.MetaTrader.OrderSelect(trade.Ticket, SelectMode.BY_TICKET) && session.MetaTrader.OrderStopLoss() > 0; });
        lock (session.MetaTrader) session.TradeList.Remove(unknown);
        RootManager.Instance.Start();
        BaseTestSetup.WaitFor(() => trade.OrderStopLoss > 0);
        Assert.Equal(open + 10 * Pip, trade.OrderStopLoss, 5);

        terminal.Quote("EURUSD", open + 25 * Pip);
        Trade rest = null;
        BaseTestSetup.WaitFor(() => (rest = Trades().FirstOrDefault(t => t.OrderComment == "from #" + trade.Ticket)) != null);
        Assert.Same(manager, rest.Manager);
        Thread.Sleep(4500); // two more monitor passes at the TP1 price
        Assert.Equal(0.2, Listed(rest.Ticket).LotSize, 5);

        terminal.Quote("EURUSD", open + 45 * Pip);
        BaseTestSetup.WaitFor(() => Trades().Any(t => t.OrderComment == "from #" + rest.Ticket && Math.Abs(t.LotSize - 0.1) < 1e-6));
    }

    [Fact]
    public void FailedActions_AreLoggedAsMessagesAndBrokerErrors_AndAFailedReadAsAnError()
    {
        var messages = new List<string>();
        var brokerErrors = new List<int>();
        var errors = new List<string>();
        MessageEventLoggedHandler onMessage = (type, message) => { if (type == LogItemType.Error) lock (messages) messages.Add(message); };
        BrokerErrorLoggedEventHandler onBrokerError = (ticket, list, message, operation, location) => { lock (brokerErrors) brokerErrors.AddRange(list.Select(e => e.Code)); };
        ErrorLoggedEventHandler onError = (ex, location, more) => { lock (errors) errors.Add(location); };
        Log.Instance.MessageLogged += onMessage;
        Log.Instance.BrokerErrorLogged += onBrokerError;
        Log.Instance.ErrorLogged += onError;
        try
        {
            var unknown = new CloseTradeAction(session.MetaTrader, new Trade(999999, "USD") { Symbol = "EURUSD", Direction = TradeDirection.Buy, LotSize = 0.1 });
            Run(unknown);
            Assert.False(unknown.IsSuccessful);
            Assert.Contains(messages, m => m.StartsWith("Close order failed: 999999"));

            Trade trade = Open("EURUSD", Op.BUY, 0.1);
            var stopLoss = new StopLossTradeAction(session.MetaTrader, trade, StopLossPipType.DirectPrice, 0, trade.OrderOpenPrice + 50 * Pip);
            Run(stopLoss);
            Assert.Equal(new[] { 130, 130 }, brokerErrors);
            Assert.False(stopLoss.IsSuccessful);

            Assert.Null(Globals.ReadBinaryFile(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())));
            Assert.Contains("Globals.ReadBinaryFile", errors);
        }
        finally
        {
            Log.Instance.MessageLogged -= onMessage;
            Log.Instance.BrokerErrorLogged -= onBrokerError;
            Log.Instance.ErrorLogged -= onError;
        }
    }

    [Fact]
    public void RestPublishers_SendTheAccountSnapshot_OpenAndClosedTrades_AndAnErrorReport()
    {
        Trade trade = Open("EURUSD", Op.BUY, 0.1);
        MT4Gateway gateway = session.Gateway;
        new AccountSnapshotPublisher(1000, 1010, 11, 999, 10, gateway.AccountNumber, gateway.AccountCompany, session.OpenTrades, 0.01, 1, "demo", "USD").Publish();
        Assert.Contains("\"stat\":\"ok\"", rest.WaitForRequest("garrator.publish.accountSnapshot"));

        new OpenTradesPublisher(gateway.AccountNumber, gateway.AccountCompany, Trades(), "demo", "USD").Publish();
        Assert.Contains("\"tickets\":[" + trade.Ticket + "]", rest.WaitForRequest("garrator.publish.openTrades"));

        var closed = new TicketHistoryEntity { TicketNumber = 77, Symbol = "EURUSD", Direction = (int)TradeDirection.Sell, LotSize = 0.1, OpenPrice = 1.1, ClosePrice = 1.09, Profit = 100, StopLossPrice = 0, TakeProfitPrice = 0, MagicNumber = 0, Comment = "", OpenDateTime = DateTime.Now.AddHours(-1), CloseDateTime = DateTime.Now };
        var publisher = new ClosedTradesPublisher(gateway.AccountNumber, gateway.AccountCompany, new List<TicketHistoryEntity> { closed }, "demo", "USD");
        System.Collections.ArrayList published = null;
        publisher.ClosedTradesPublished += tickets => published = tickets;
        publisher.Publish();
        Assert.Equal(new object[] { "77" }, published.Cast<object>());

        new ReportError("TradeActionTests", new InvalidOperationException("report me"), gateway.AccountCompany, "", "Unix", "512 MB", "", "1.0").Report();
        Assert.Contains("\"stat\":\"ok\"", rest.WaitForRequest("garrator.publish.error"));
    }

    [Fact]
    public void Enqueue_WhileLoggedOut_IsRefusedAndReported_WhenTheConsoleListens()
    {
        TradeAction refused = null;
        TradeActionsManager.EnqueueLoggedOutEventHandler onLoggedOut = action => refused = action;
        TradeActionsManager.Instance.EnqueueLoggedOut += onLoggedOut;
        try
        {
            var close = new CloseAllTradeAction(session.MetaTrader, new Trade[0]);
            Assert.False(TradeActionsManager.Instance.Enqueue(close));
            Assert.Same(close, refused);
            session.IsAuthenticated = true;
            Run(close);
        }
        finally
        {
            TradeActionsManager.Instance.EnqueueLoggedOut -= onLoggedOut;
        }
    }
}
