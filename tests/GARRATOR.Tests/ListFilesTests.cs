using System.Collections.Generic;
using System.IO;
using System.Linq;
using GARRATOR.Base;
using Xunit;

/// <summary>The symbols list (Symbols.xml) and the websites list (Websites.xml) in the data folder.</summary>
public class ListFilesTests
{
    public ListFilesTests() { BaseTestSetup.Enable(); }

    [Fact]
    public void SymbolsAreSavedAndReadBack_AndWebsitesAreReadAsNameCommaAddress()
    {
        Assert.True(Globals.SaveSymbols(new List<string> { "EURUSD", " GBPUSD ", "" }));
        Assert.Equal(new[] { "EURUSD", "GBPUSD" }, Globals.GetSymbols());

        File.WriteAllLines(Paths.WebsiteListFile, new[] { "News, http://127.0.0.1/news", "broken line", "a,b,c", "Calendar,http://127.0.0.1/calendar" });
        Assert.Equal(new[] { "News=http://127.0.0.1/news", "Calendar=http://127.0.0.1/calendar" }, WebProvider.GetWebsites().Select(w => w.Name + "=" + w.URL));
    }
}
