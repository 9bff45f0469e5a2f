using System;
using System.IO;
using GARRATOR.Base;
using GARRATOR.Base.Rest;
using Xunit;

/// <summary>
/// Error reports: sent to the REST server, and written to a report file (at most ten) when the
/// server can't be reached. This class runs no REST stand-in, so the RestApiUrl port is closed.
/// </summary>
public class ErrorReportTests : IDisposable
{
    readonly string folder = Globals.GetReportingPath();

    public ErrorReportTests()
    {
        BaseTestSetup.Enable();
        Clear();
    }

    public void Dispose() { Clear(); }

    void Clear()
    {
        if (Directory.Exists(folder))
            foreach (string file in Directory.GetFiles(folder, "ErrorLog_*.log")) File.Delete(file);
    }

    [Fact]
    public void ErrorReport_WithoutTheServer_GoesToAReportFile()
    {
        new ReportError("UC_AccountGrid.Close", new InvalidOperationException("close failed"), "Broker", "while closing", "Unix", "512 MB", "trader@example.com", "1.0").Report();

        string[] files = Directory.GetFiles(folder, "ErrorLog_*.log");
        Assert.Single(files);
        string text = File.ReadAllText(files[0]);
        Assert.Contains("close failed", text);
        Assert.Contains("Location: UC_AccountGrid.Close", text);
        Assert.Contains("Additional information: while closing", text);
    }

    [Fact]
    public void ReportFiles_StopAtTen()
    {
        Directory.CreateDirectory(folder);
        for (int i = 0; i < 10; i++) File.WriteAllText(Path.Combine(folder, "ErrorLog_old" + i + ".log"), "");
        Globals.WriteErrorToFile(new Exception("one too many"), "here", "");
        Assert.Equal(10, Directory.GetFiles(folder, "ErrorLog_*.log").Length);
    }
}
