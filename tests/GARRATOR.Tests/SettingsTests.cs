using System.IO;
using GARRATOR.Base;
using Xunit;

public class SettingsTests
{
    public SettingsTests() { BaseTestSetup.Enable(); }

    [Fact]
    public void SavedSettings_AreLoadedBackFromTheDataFolder()
    {
        Settings.Instance.DefaultOneClickLotSize = 0.37;
        Settings.Instance.DefaultManager = "Scalp";
        Settings.Instance.FloatingLossPercentTrigger = 5;
        Settings.Save();
        Assert.True(File.Exists(Path.Combine(Paths.DataDirectory, "Settings.xml")));

        Settings.Instance.DefaultOneClickLotSize = 1;
        Settings.Load();

        Assert.Equal(0.37, Settings.Instance.DefaultOneClickLotSize);
        Assert.Equal("Scalp", Settings.Instance.DefaultManager);
        Assert.Equal(5, Settings.Instance.FloatingLossPercentTrigger);
        Assert.EndsWith(".sdf", Settings.Instance.ConnectionString);
        Settings.Instance.FloatingLossPercentTrigger = 0;
        Settings.Instance.DefaultManager = "";
    }
}
