using System;
using System.Collections.Concurrent;
using System.Linq;
using System.Threading;
using GARRATOR.Base;
using MetaTraderApi;
using Xunit;

/// <summary>The MT4 terminal stand-in on the last port the console scans (55555-55560).</summary>
public class MT4ScannedPortFixture : MT4TerminalFixture
{
    public new const int Port = 55560;

    public MT4ScannedPortFixture() : base(Port, "") { }
}

/// <summary>
/// The session as the console starts it: MtConnectionManager finds the terminal, a DataManager on
/// the chosen gateway runs in RootManager's loop, registers the account and raises the account
/// figures.
/// </summary>
public class SessionTests : IClassFixture<MT4ScannedPortFixture>, IDisposable
{
    public SessionTests() { BaseTestSetup.Enable(); }

    public void Dispose() { RootManager.Instance.DataManager = null; }

    static MT4Gateway Found(int port)
    {
        // The scanning threads change the list while it is read.
        try { return MtConnectionManager.Instance.Gateways.FirstOrDefault(g => g.Port == port && g.State == MT4State.Available); }
        catch (InvalidOperationException) { return null; }
    }

    [Fact]
    public void TheTerminalIsFound_AndASessionOnItsGatewayRaisesTheAccountFigures()
    {
        var terminal = new MetaTrader(null, MT4ScannedPortFixture.Port);
        Assert.True(terminal.OrderSend("EURUSD", Op.BUY, 0.5, terminal.MarketInfo("EURUSD", InfoMode.ASK), 20, 0, 0) > 0);

        MtConnectionManager.Init();
        MT4Gateway gateway = null;
        BaseTestSetup.WaitFor(() => (gateway = Found(MT4ScannedPortFixture.Port)) != null);
        Assert.Equal(terminal.AccountNumber(), gateway.AccountNumber);

        var figures = new ConcurrentDictionary<string, object>();
        var session = new DataManager(gateway);
        session.MT4ConnectionStatusChanged += status => figures["status"] = status;
        session.BalanceChanged += balance => figures["balance"] = balance;
        session.EquityChanged += (equity, freeMargin) => figures["equity"] = equity;
        session.AccountMarginChanged += margin => figures["margin"] = margin;
        session.FreeMarginChanged += freeMargin => figures["free margin"] = freeMargin;
        session.ProfitChanged += (profit, percent) => figures["profit"] = profit;
        session.ServerTimeChanged += time => figures["server time"] = time;
        session.TotalRiskPercentChanged += risk => figures["risk"] = risk;
        session.OpenPositionsCountChanged += count => figures["positions"] = count;
        session.AccountConnected += account => figures["account"] = account.AccountNumber;
        RootManager.Instance.DataManager = session;
        RootManager.Instance.Start();

        BaseTestSetup.WaitFor(() => figures.Count == 10);
        Assert.Equal(enConnectionStatus.Connected, figures["status"]);
        Assert.Equal(terminal.AccountBalance(), (double)figures["balance"]);
        Assert.True((double)figures["margin"] > 0);
        Assert.NotEqual(0.0, (double)figures["profit"]);
        Assert.Equal(1.0, (double)figures["risk"]); // no stop loss: the whole balance is at risk
        Assert.Equal(1, figures["positions"]);
        Assert.Equal(gateway.AccountNumber, figures["account"]); // registered in the local database
        Assert.True(Settings.Instance.ConnectedAccountID > 0);
        Assert.Equal(MT4State.Connected, session.State);
        BaseTestSetup.WaitFor(() => gateway.State == MT4State.Connected); // the link is claimed by this process
    }
}
