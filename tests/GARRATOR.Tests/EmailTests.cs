using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using GARRATOR.Base;
using Xunit;

/// <summary>
/// A local SMTP server for the tests: Debian's python3-aiosmtpd on a free port of 127.0.0.1. Its
/// default handler prints every message it receives to stdout, which is kept here.
/// </summary>
public class SmtpServerFixture : IDisposable
{
    public readonly int Port;
    readonly Process server;
    readonly StringBuilder received = new StringBuilder();

    public SmtpServerFixture()
    {
        var probe = new TcpListener(IPAddress.Loopback, 0);
        probe.Start();
        Port = ((IPEndPoint)probe.LocalEndpoint).Port;
        probe.Stop();
        string python = File.Exists("/usr/bin/python3") ? "/usr/bin/python3" : "python3";
        server = Process.Start(new ProcessStartInfo(python, "-u -m aiosmtpd -n -l 127.0.0.1:" + Port)
            { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true });
        server.OutputDataReceived += (s, e) => { lock (received) received.AppendLine(e.Data); };
        server.ErrorDataReceived += (s, e) => { };
        server.BeginOutputReadLine();
        server.BeginErrorReadLine();
        for (int i = 0; i < 100; i++)
        {
            try { using (new TcpClient("127.0.0.1", Port)) return; }
            catch (SocketException) { Thread.Sleep(100); }
        }
        throw new InvalidOperationException("aiosmtpd did not start");
    }

    public string Received
    {
        get { lock (received) return received.ToString(); }
    }

    public void Dispose()
    {
        server.Kill();
        server.WaitForExit();
    }
}

public class EmailTests : IClassFixture<SmtpServerFixture>
{
    readonly SmtpServerFixture smtp;

    public EmailTests(SmtpServerFixture smtp)
    {
        BaseTestSetup.Enable();
        this.smtp = smtp;
    }

    [Fact]
    public void SendEmailReachesTheSmtpServerOfTheSettings()
    {
        Settings settings = Settings.Instance;
        string host = settings.SmtpHost;
        int port = settings.SmtpPort;
        bool ssl = settings.SmtpEnableSsl;
        settings.SmtpHost = "127.0.0.1";
        settings.SmtpPort = smtp.Port;
        try
        {
            // TLS asked for and the server offers none: nothing is sent in the clear.
            settings.SmtpEnableSsl = true;
            Assert.False(Email.SendEmail("user1@mail.example", "Refused", "body"));

            settings.SmtpEnableSsl = false;
            Assert.True(Email.SendEmail("user1@mail.example", "Trade closed", "EURUSD 0.10 lots +12.50"));
            for (int i = 0; i < 50 && !smtp.Received.Contains("END MESSAGE"); i++) Thread.Sleep(100);
            string message = smtp.Received;
            Assert.Contains("To: user1@mail.example", message);
            Assert.Contains("Subject: Trade closed", message);
            Assert.Contains("EURUSD 0.10 lots +12.50", message);
            Assert.DoesNotContain("Refused", message);
        }
        finally
        {
            settings.SmtpHost = host;
            settings.SmtpPort = port;
            settings.SmtpEnableSsl = ssl;
        }
    }
}
