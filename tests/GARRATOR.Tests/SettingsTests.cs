using System.IO;
using GARRATOR.Base;
using Xunit;

public class SettingsTests
{
    public SettingsTests() { BaseTestSetup.Enable(); }

    [Fact]
    public void SavedSettings_AreLoadedBack()
    {
        string file = Path.Combine(Paths.DataDirectory, "SettingsTests.xml");
        Settings.Instance.DefaultOneClickLotSize = 0.37;
        Settings.Instance.DefaultManager = "Scalp";
        Settings.Instance.FloatingLossPercentTrigger = 5;
        Settings.Save(file);

        Settings.Instance.DefaultOneClickLotSize = 1;
        Settings.Load(file);

        Assert.Equal(0.37, Settings.Instance.DefaultOneClickLotSize);
        Assert.Equal("Scalp", Settings.Instance.DefaultManager);
        Assert.Equal(5, Settings.Instance.FloatingLossPercentTrigger);
        Assert.EndsWith(".sdf", Settings.Instance.ConnectionString);
    }
}
