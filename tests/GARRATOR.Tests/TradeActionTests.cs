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
    static readonly string TickFile = Path.Combine(Path.GetTempPath(), "MT4TerminalTests-" + Port + "-ticks.txt");
    readonly MetaTrader client;

    public MT4TickFileFixture() : base(Port, "1 \"" + Fresh(TickFile) + "\"")
    {
        client = new MetaTrader(null, Port);
    }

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

    static void WaitFor(Func<bool> condition)
    {
        for (int i = 0; i < 300 && !condition(); i++) Thread.Sleep(100);
        Assert.True(condition());
    }

    Trade Listed(int ticket)
    {
        WaitFor(() => Trades().Any(t => t.Ticket == ticket));
        return Trades().Single(t => t.Ticket == ticket);
    }

    Trade Open(string symbol, Op type, double lots, TradeManager manager = null)
    {
        var open = new OpenTradeAction(session.MetaTrader, 0, symbol, type, lots, 0, 0, 0, manager);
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

        WaitFor(() => session.OpenTrades.Any(t => t.Ticket == open.Ticket));
        Trade trade = session.OpenTrades.Single(t => t.Ticket == open.Ticket);
        Assert.Equal(TradeDirection.Buy, trade.Direction);
        Assert.Equal("EURUSD", trade.Symbol);
        Assert.Equal(0.2, trade.LotSize, 5);
        Assert.False(trade.IsClosed);

        var close = new CloseTradeAction(session.MetaTrader, trade);
        Run(close);
        Assert.True(close.IsSuccessful);
        WaitFor(() => session.OpenTrades.All(t => t.Ticket != open.Ticket));
        Assert.True(trade.IsClosed);
    }

    [Fact]
    public void PendingOrderFromOpenOrder_GetsItsStopLossAndTakeProfit_AndStaysPending()
    {
        double ask = terminal.Bid("EURUSD") + 12 * Pip / 10, entry = Math.Round(ask + 50 * Pip, 5);
        var order = new Order { Symbol = "EURUSD", TradeType = Op.BUYSTOP, Lots = 0.1, OpenPrice = entry, SLPrice = Math.Round(entry - 30 * Pip, 5), TPPrice = Math.Round(entry + 60 * Pip, 5) };
        session.OpenOrder(order);

        WaitFor(() => order.Ticket > 0 && Trades().Any(t => t.Ticket == order.Ticket && t.OrderTakeProfit > 0));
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
        WaitFor(() => first.Ticket > 0);
        var second = new Order { Symbol = "GBPUSD", TradeType = Op.SELLSTOP, Lots = 0.1, OpenPrice = Math.Round(bid - 60 * Pip, 5), OCOTrade = Listed(first.Ticket) };
        session.OpenOrder(second);
        WaitFor(() => session.OCO.Count == 1);
        Assert.Equal(second.Ticket, session.OCO[0].Order1Trade.Ticket);

        Run(new CloseTradeAction(session.MetaTrader, Listed(second.Ticket)));
        WaitFor(() => !Trades().Any(t => t.Ticket == first.Ticket || t.Ticket == second.Ticket));
        Assert.Empty(session.OCO);
    }
}
