using System;
using System.IO;
using System.Linq;
using GARRATOR.Base;
using GARRATOR.Base.Data;
using MetaTraderApi;
using Xunit;

/// <summary>
/// The local database (GarratorDataContext over the SqlServerCe stand-in) as a session on the MT4
/// terminal stand-in fills it: Connect registers the account, Process copies the terminal's closed
/// orders into the history table. Each test starts on a fresh .sdf file.
/// </summary>
public class DatabaseTests : IClassFixture<MT4TerminalFixture>
{
    readonly DataManager session;

    public DatabaseTests()
    {
        BaseTestSetup.Enable();
        Settings.Instance.ConnectionString = Path.Combine(Paths.DataDirectory, Guid.NewGuid().ToString("N") + ".sdf");
        session = NewSession();
    }

    static DataManager NewSession()
    {
        var gateway = new MT4Gateway(MT4TerminalFixture.Port);
        gateway.Connect();
        return new DataManager(gateway);
    }

    static GarratorDataContext Db()
    {
        return new GarratorDataContext(Settings.Instance.ConnectionString);
    }

    int CloseATrade(string comment = "db", int magic = 7)
    {
        MetaTrader mt = session.MetaTrader;
        int ticket = mt.OrderSend("EURUSD", Op.BUY, 0.1, mt.MarketInfo("EURUSD", InfoMode.ASK), 20, 0, 0, comment, magic, DateTime.MinValue);
        Assert.True(mt.OrderClose(ticket, 0.1, mt.MarketInfo("EURUSD", InfoMode.BID), 20));
        return ticket;
    }

    [Fact]
    public void ConnectRegistersTheAccountOnceAndReadsItsIdBack()
    {
        Settings.Instance.ConnectedAccountID = 0;
        session.Connect();
        int id = Settings.Instance.ConnectedAccountID;
        Assert.True(id > 0);
        NewSession().Connect();
        Assert.Equal(id, Settings.Instance.ConnectedAccountID);
        using (var db = Db())
        {
            AccountEntity account = db.AccountEntities.Single();
            Assert.Equal(id, account.ID);
            Assert.Equal(session.MetaTrader.AccountNumber(), account.AccountNumber);
            Assert.Equal(session.MetaTrader.AccountCompany(), account.BrokerName);
        }
    }

    [Fact]
    public void ClosedTradeIsStoredOnceCountedForItsAccountAndPurged()
    {
        int ticket = CloseATrade();
        int loaded = -1;
        session.ClosedTradesLoaded += n => loaded = n;
        session.Connect();
        // A row of another account is not counted against this account's history.
        using (var db = Db())
        {
            db.TicketHistoryEntities.InsertOnSubmit(new TicketHistoryEntity { AccountID = Settings.Instance.ConnectedAccountID + 1, TicketNumber = ticket });
            db.SubmitChanges();
        }
        session.Process();
        Assert.Equal(session.MetaTrader.OrdersHistoryTotal(), loaded);

        // Another trade closes; a new session reads the history again from the start and stores
        // only what is missing.
        int second = CloseATrade();
        DataManager again = NewSession();
        again.Connect();
        again.Process();
        using (var db = Db())
        {
            var rows = db.TicketHistoryEntities.Where(t => t.AccountID == Settings.Instance.ConnectedAccountID).ToList();
            Assert.Equal(session.MetaTrader.OrdersHistoryTotal(), rows.Count);
            Assert.Equal(rows.Count, rows.Select(t => t.TicketNumber).Distinct().Count());
            TicketHistoryEntity row = rows.Single(t => t.TicketNumber == second);
            MetaTrader mt = session.MetaTrader;
            Assert.True(mt.OrderSelect(second, SelectMode.BY_TICKET, PoolMode.HISTORY));
            Assert.Equal("EURUSD", row.Symbol);
            Assert.Equal(0.1, row.LotSize.Value, 5);
            Assert.Equal(7, row.MagicNumber);
            Assert.Equal(mt.OrderOpenPrice(), row.OpenPrice);
            Assert.Equal(mt.OrderClosePrice(), row.ClosePrice);
            Assert.Equal((decimal)mt.OrderProfit(), row.Profit);
            Assert.Equal((int)TradeDirection.Buy, row.Direction);
        }

        session.PurgeAllTradeHistory();
        using (var db = Db())
            Assert.Equal(0, db.TicketHistoryEntities.Count());
    }

    [Fact]
    public void InsertHistoryFindsTheTablesOnANewFileAndSkipsStoredTickets()
    {
        int ticket = CloseATrade();
        // A managed order whose comment has no space (the broker may alter it) is stored too.
        int managed = CloseATrade("p1.2500", 100001000);
        session.InsertHistory();
        session.InsertHistory();
        using (var db = Db())
        {
            TicketHistoryEntity row = db.TicketHistoryEntities.Single(t => t.TicketNumber == ticket);
            Assert.Equal((decimal)session.MetaTrader.AccountBalance(), row.AccountBalance);
            Assert.Equal(session.MetaTrader.AccountCurrency(), row.AccountCurrency);
            Assert.Equal(1.25m, db.TicketHistoryEntities.Single(t => t.TicketNumber == managed).PrimaryTakeProfit);
        }
    }
}
