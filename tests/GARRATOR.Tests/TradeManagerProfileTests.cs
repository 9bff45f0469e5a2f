using System.IO;
using System.Linq;
using System.Windows.Forms;
using GARRATOR.Base;
using Xunit;

public class TradeManagerProfileTests : IClassFixture<RestApiServerFixture>
{
    readonly RestApiServerFixture rest;

    public TradeManagerProfileTests(RestApiServerFixture rest)
    {
        BaseTestSetup.Enable();
        this.rest = rest;
    }

    [Fact]
    public void SavedProfile_IsListedFoundPublishedAndDeleted()
    {
        var manager = new TradeManager { ProfileName = "ProfileTest", UseBE = true, BEAtPips = 12, UseTP1 = true, TP1PipsUpTrigger = 20, TP1LotPercentage = 50, TrailingStop = 15 };

        Assert.True(Globals.SaveTradeManagerProfile(manager));

        TradeManager loaded = Globals.LoadTradeManagerProfiles(false).Single(m => m.ProfileName == "ProfileTest");
        Assert.True(loaded.UseBE);
        Assert.Equal(12, loaded.BEAtPips);
        Assert.Equal(20, loaded.TP1PipsUpTrigger);
        Assert.Equal(50, loaded.TP1LotPercentage);
        Assert.Equal(15, loaded.TrailingStop);
        Assert.Equal(12, Globals.GetTradeManagerProfileByName("ProfileTest").BEAtPips);
        Assert.Contains("\"stat\":\"ok\"", rest.WaitForRequest("garrator.tradeManager.add"));

        Globals.DeleteTradeManager("ProfileTest");
        Assert.DoesNotContain(Globals.LoadTradeManagerProfiles(false), m => m.ProfileName == "ProfileTest");

        // Profiles live beside the running program (here the test runner): leave no empty folder.
        string folder = Path.Combine(Application.StartupPath, "TradeManager");
        if (!Directory.EnumerateFileSystemEntries(folder).Any()) Directory.Delete(folder);
    }
}
