using System;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using GARRATOR.Base;
using GARRATOR.Base.TradeActions;
using MetaTraderApi;
using Xunit;

/// <summary>
/// Trade actions as the console runs them: a session on the MT4 terminal stand-in (gateway,
/// DataManager, RootManager's loop), actions queued on TradeActionsManager.
/// </summary>
public class TradeActionTests : IClassFixture<MT4TerminalFixture>, IDisposable
{
    readonly DataManager session;

    public TradeActionTests()
    {
        BaseTestSetup.Enable();
        var gateway = new MT4Gateway(MT4TerminalFixture.Port);
        gateway.Connect();
        session = new DataManager(gateway);
        RootManager.Instance.DataManager = session;
        RootManager.Instance.Start();
    }

    public void Dispose()
    {
        RootManager.Instance.DataManager = null;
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
    public void FloatingLossMandate_ClosesItsPercentageOfEachTrade()
    {
        var open = new OpenTradeAction(session.MetaTrader, new Order { Symbol = "EURUSD", TradeType = Op.BUY, Lots = 0.4 });
        Run(open);
        Settings settings = Settings.Instance;
        // A fresh buy is down by the spread, so any loss trigger above zero is reached.
        settings.FloatingLossPercentTrigger = 1e-9;
        settings.FloatingLossUseClosePartial = true;
        settings.FloatingLossClosePartialPercent = 50;
        settings.MandateEnabled = true;
        try
        {
            WaitFor(() => session.OpenTrades.Any(t => t.OrderComment == "from #" + open.Ticket));
            Assert.Equal(0.2, session.OpenTrades.Single(t => t.OrderComment == "from #" + open.Ticket).LotSize, 5);
        }
        finally
        {
            settings.MandateEnabled = false;
            settings.FloatingLossPercentTrigger = 0;
        }
    }
}
