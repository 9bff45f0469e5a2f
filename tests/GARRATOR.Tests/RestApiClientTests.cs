using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using GARRATOR.APIClient;
using Xunit;

/// <summary>
/// Starts stubs/RestApiServer on the port that app.config's RestApiUrl names, with one user, and stops it after;
/// Requests holds the lines it prints, one per request handled (method and answer).
/// </summary>
public sealed class RestApiServerFixture : IDisposable
{
    public const string Email = "trader@example.com", Password = "s3cret: pass";
    readonly Process server;
    readonly string usersFile = Path.GetTempFileName();
    public readonly System.Collections.Concurrent.ConcurrentQueue<string> Requests = new System.Collections.Concurrent.ConcurrentQueue<string>();

    /// <summary>The first request line starting with the method, waiting up to 30 s for it.</summary>
    public string WaitForRequest(string method)
    {
        for (int i = 0; i < 300; i++, System.Threading.Thread.Sleep(100))
            foreach (string line in Requests)
                if (line.StartsWith(method + " ")) return line;
        throw new TimeoutException(method + " did not reach the REST stand-in");
    }

    public RestApiServerFixture()
    {
        var root = Path.GetDirectoryName(typeof(RestApiServerFixture).Assembly.Location);
        while (!File.Exists(Path.Combine(root, "GARRATOR.sln"))) root = Path.GetDirectoryName(root);
        File.WriteAllText(usersFile, Email + ":" + Password + "\n");
        server = Process.Start(new ProcessStartInfo("mono", $"\"{Path.Combine(root, "stubs/RestApiServer/bin/Debug/RestApiServer.exe")}\" 47811 \"{usersFile}\"")
        { UseShellExecute = false, RedirectStandardOutput = true });
        var ready = Task.Run(() => server.StandardOutput.ReadLine());
        if (!ready.Wait(30000) || ready.Result == null || !ready.Result.Contains("ready"))
            throw new InvalidOperationException("RestApiServer did not start");
        Task.Run(() => { string line; while ((line = server.StandardOutput.ReadLine()) != null) Requests.Enqueue(line); });
    }

    public void Dispose()
    {
        if (!server.HasExited) server.Kill();
        server.WaitForExit(5000);
        File.Delete(usersFile);
    }
}

public class RestApiClientTests : IClassFixture<RestApiServerFixture>
{
    const string Email = RestApiServerFixture.Email;

    public RestApiClientTests(RestApiServerFixture fixture) { }

    [Fact]
    public void Login_WithTheRightPassword_IsAuthenticated()
    {
        AuthPacket packet = GARRATOR_Rest_API.CallAuthPeople(Email, RestApiServerFixture.Password, "1.0.0.0", "Demo Broker", 123456, "demo");
        Assert.Null(packet.Exception);
        Assert.True(packet.IsAuthenticated);
    }

    [Fact]
    public void Login_WithAWrongPasswordOrUnknownEmail_FailsWithTheServersCode()
    {
        AuthPacket wrong = GARRATOR_Rest_API.CallAuthPeople(Email, "wrong", "1.0.0.0");
        Assert.False(wrong.IsAuthenticated);
        Assert.Null(wrong.Exception);
        Assert.Equal(3, wrong.Error);
        Assert.Equal("Wrong password", wrong.GetMessage());

        AuthPacket unknown = GARRATOR_Rest_API.CallAuthPeople("nobody@example.com", RestApiServerFixture.Password, "1.0.0.0");
        Assert.False(unknown.IsAuthenticated);
        Assert.Equal(2, unknown.ErrorCode);
    }

    [Fact]
    public void PublishClosedTrades_ReturnsTheStoredTickets()
    {
        // ClosedTradesPublisher sizes the array to the full count and leaves skipped slots null at the end.
        var tickets = new[] { ClosedTicket(1001, "buy"), ClosedTicket(1002, "sell"), null };
        ClosedTradesPublishPacket packet = GARRATOR_Rest_API.CallPublishClosedTrades(Email, "Demo Broker", 123456, tickets);
        Assert.Null(packet.Exception);
        Assert.True(packet.IsPublished);
        Assert.Equal(new[] { "1001", "1002" }, packet.SuccessTickets.Cast<string>());
    }

    [Fact]
    public void TradeEventAndErrorReport_AreSignedAndAccepted()
    {
        var trade = new GARRATOR_Rest_API.OpenTicket { ticketNumber = 1003, orderType = "buylimit", symbol = "EURUSD", openDateTime = new DateTime(2024, 3, 1, 10, 0, 0), modifiedDateTime = DateTime.Now, size = 0.5 };
        var manager = new GARRATOR_Rest_API.tradeManager { profileName = "Scalp & run +10", beAtPips = 10, useTP1 = true, tp1LotSize = 0.25, tp1PipsUpTrigger = 20 };
        PublishTradeEventPacket tradeEvent = GARRATOR_Rest_API.CallPublishTradeEvent(Email, "TP1", 20, "Demo Broker", 123456, "demo", "USD", trade, manager);
        Assert.Null(tradeEvent.Exception);
        Assert.True(tradeEvent.IsAuthenticated);

        Exception error;
        try { throw new InvalidOperationException("Order 1003: price < 0 & \"stop\" +5/-5"); }
        catch (Exception ex) { error = ex; }
        var report = (AuthPacket)GARRATOR_Rest_API.CallReportError("UC_AccountGrid.Close", error, "Demo Broker", "while closing", "Unix", "512 MB", Email, "1.0.0.0");
        Assert.Null(report.Exception);
        Assert.True(report.IsAuthenticated);
    }

    static GARRATOR_Rest_API.ClosedTicket ClosedTicket(int number, string orderType)
    {
        var opened = new DateTime(2024, 3, 1, 9, 30, 0);
        return new GARRATOR_Rest_API.ClosedTicket { ticketNumber = number, orderType = orderType, symbol = "EURUSD", size = 1, openPrice = 1.08, closePrice = 1.09, profit = 100, comment = "c", openDateTime = opened, closeDateTime = opened.AddHours(1), modifiedDateTime = opened.AddHours(1) };
    }
}
