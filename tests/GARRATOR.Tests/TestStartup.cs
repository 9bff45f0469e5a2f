using System.Data.Common;
using Xunit.Abstractions;
using Xunit.Sdk;

[assembly: Xunit.TestFramework("TestStartup", "GARRATOR.Tests")]

/// <summary>
/// Mono quirk: in xunit's AppDomain, once System.Web's HttpUtility is first used (the REST
/// client), the configuration system no longer reads this assembly's .config file.
/// DbProviderFactories reads its provider list once and keeps it, so it is read here, before any
/// test runs, while the SqlServerCe registration in app.config is still seen.
/// </summary>
public class TestStartup : XunitTestFramework
{
    public TestStartup(IMessageSink messageSink) : base(messageSink)
    {
        DbProviderFactories.GetFactoryClasses();
    }
}
