using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Threading;
using System.Threading.Tasks;
using MetaTraderApi;
using Xunit;

/// <summary>Runs the MT4 terminal stand-in (stubs/MT4Terminal) on a test port for the class.</summary>
public class MT4TerminalFixture : IDisposable
{
    public const int Port = 55590;
    readonly Process terminal;

    public MT4TerminalFixture() : this(Port, "") { }

    /// <summary>The stand-in on the given port; more arguments (seed, tick file) may follow its folder.</summary>
    protected MT4TerminalFixture(int port, string moreArguments)
    {
        string root = Path.GetDirectoryName(typeof(MT4TerminalFixture).Assembly.Location);
        while (!Directory.Exists(Path.Combine(root, "stubs", "MT4Terminal")))
            root = Path.GetDirectoryName(root);
        string exe = Path.Combine(root, "stubs", "MT4Terminal", "bin", "Debug", "MT4Terminal.exe");
        string folder = Path.Combine(Path.GetTempPath(), "MT4TerminalTests" + (port == Port ? "" : "-" + port));
        terminal = Process.Start(new ProcessStartInfo("mono", "\"" + exe + "\" " + port + " \"" + folder + "\" " + moreArguments)
            { UseShellExecute = false, RedirectStandardOutput = true });
        ManualResetEvent ready = new ManualResetEvent(false);
        new Thread(() =>
        {
            string line;
            while ((line = terminal.StandardOutput.ReadLine()) != null)
                if (line.StartsWith("MT4Terminal listening"))
                    ready.Set();
        }) { IsBackground = true }.Start();
        Assert.True(ready.WaitOne(30000), "MT4Terminal did not start");
    }

    public void Dispose()
    {
        terminal.Kill();
        terminal.WaitForExit();
    }
}

public class MetaTraderApiTests : IClassFixture<MT4TerminalFixture>
{
    readonly MetaTrader mt = new MetaTrader(null, MT4TerminalFixture.Port);

    [Fact]
    public void ConnectsAndAccountFiguresAddUp()
    {
        Assert.True(mt.InitConnected);
        Assert.NotNull(mt.Window);
        Assert.Equal("USD", mt.AccountCurrency());
        Assert.True(mt.OrderSend("EURUSD", Op.BUY, 0.5, mt.MarketInfo("EURUSD", InfoMode.ASK), 20, 0, 0) > 0);
        Assert.Equal(mt.AccountBalance() + mt.AccountProfit(), mt.AccountEquity(), 5.0);
        Assert.True(mt.AccountMargin() > 0);
        Assert.Equal(mt.AccountEquity() - mt.AccountMargin(), mt.AccountFreeMargin(), 5.0);
    }

    [Fact]
    public void MarketOrderIsSentSelectedModifiedAndClosedInParts()
    {
        double ask = mt.MarketInfo("EURUSD", InfoMode.ASK), point = mt.MarketInfo("EURUSD", InfoMode.POINT);
        int ticket = mt.OrderSend("EURUSD", Op.BUY, 0.1, ask, 20, 0, 0, "t", 7, DateTime.MinValue);
        Assert.True(ticket > 0);
        Assert.True(mt.OrderSelect(ticket, SelectMode.BY_TICKET));
        Assert.Equal(Op.BUY, mt.OrderType());
        Assert.Equal(DateTime.MinValue, mt.OrderCloseTime());
        double sl = Math.Round(ask - 500 * point, 5);
        Assert.True(mt.OrderModify(ticket, mt.OrderOpenPrice(), sl, 0, DateTime.MinValue, Color.Empty));
        Assert.False(mt.OrderModify(ticket, mt.OrderOpenPrice(), sl, 0, DateTime.MinValue));
        Assert.Equal(1, mt.GetLastError());

        Assert.True(mt.OrderClose(ticket, 0.04, mt.MarketInfo("EURUSD", InfoMode.BID), 20));
        Assert.True(mt.OrderSelect(ticket, SelectMode.BY_TICKET));
        Assert.NotEqual(DateTime.MinValue, mt.OrderCloseTime());
        int rest = 0;
        for (int i = 0; i < mt.OrdersTotal(); i++)
            if (mt.OrderSelect(i, SelectMode.BY_POS, PoolMode.TRADES) && mt.OrderComment() == "from #" + ticket)
                rest = mt.OrderTicket();
        Assert.True(rest > 0);
        Assert.Equal(0.06, mt.OrderLots(), 8);
        Assert.Equal(sl, mt.OrderStopLoss(), 8);
        Assert.True(mt.OrderClose(rest, 0.06, mt.MarketInfo("EURUSD", InfoMode.BID), 20));
    }

    [Fact]
    public void PendingOrderWaitsAndIsDeleted()
    {
        double price = Math.Round(mt.MarketInfo("EURUSD", InfoMode.ASK) - 0.0100, 5);
        int ticket = mt.OrderSend("EURUSD", Op.BUYLIMIT, 0.1, price, 0, 0, 0, "", 0, DateTime.MinValue);
        Assert.True(ticket > 0);
        Assert.True(mt.OrderSelect(ticket, SelectMode.BY_TICKET));
        Assert.Equal(Op.BUYLIMIT, mt.OrderType());
        Assert.Equal(DateTime.MinValue, mt.OrderExpiration());
        Assert.False(mt.OrderClose(ticket, 0.1, price, 0));
        Assert.Equal(4108, mt.GetLastError());
        Assert.True(mt.OrderDelete(ticket));
        Assert.False(mt.OrderDelete(ticket));
    }

    [Fact]
    public void FailedCallsSetTheLastErrorOnce()
    {
        Assert.Equal(0, mt.MarketInfo("NOSUCH", InfoMode.BID));
        Assert.Equal(4106, mt.GetLastError());
        Assert.Equal(0, mt.GetLastError());
        Assert.Equal(-1, mt.OrderSend("EURUSD", Op.BUY, 0.015, mt.MarketInfo("EURUSD", InfoMode.ASK), 20, 0, 0));
        Assert.Equal(131, mt.GetLastError());
        Assert.Equal(-1, mt.OrderSend("EURUSD", Op.BUY, 0.1, mt.MarketInfo("EURUSD", InfoMode.ASK), 20, mt.MarketInfo("EURUSD", InfoMode.BID), 0));
        Assert.Equal(130, mt.GetLastError());
        Assert.Equal(-1, mt.OrderSend("EURUSD", Op.BUY, 90, mt.MarketInfo("EURUSD", InfoMode.ASK), 20, 0, 0));
        Assert.Equal(134, mt.GetLastError());
    }

    [Fact]
    public void CallsFromManyThreadsEachGetTheirOwnAnswer()
    {
        int number = mt.AccountNumber();
        Parallel.For(0, 40, i =>
        {
            if (i % 2 == 0)
                Assert.Equal(number, mt.AccountNumber());
            else
                Assert.Equal("USD", mt.AccountCurrency());
        });
    }

    [Fact]
    public void NoTerminalMeansNotConnected()
    {
        Assert.False(new MetaTrader(null, 55599).InitConnected);
    }

    [Fact]
    public void ConversionsFollowMql()
    {
        Assert.Equal(0x0000FF, MetaTrader.toMtColor(Color.Red));
        Assert.Equal(-1, MetaTrader.toMtColor(Color.Empty));
        Assert.Equal(Color.Red.ToArgb(), MetaTrader.toNetColor(0x0000FF).ToArgb());
        Assert.Equal(0, MetaTrader.toMtTime(DateTime.MinValue));
        Assert.Equal(DateTime.MinValue, MetaTrader.toNetTime(0));
    }
}
