using System;
using System.ComponentModel;
using System.IO;
using GARRATOR.Base;

/// <summary>
/// Once per test process, before GARRATOR.Base is touched: the licence grant, a data folder of
/// the tests' own (ApplicationData follows XDG_CONFIG_HOME under Mono) and a SyncManager that runs
/// every queued call at once on the calling thread.
/// </summary>
public static class BaseTestSetup
{
    static readonly object Gate = new object();
    static bool done;

    public static void Enable()
    {
        lock (Gate)
        {
            if (done) return;
            LicenseGrant.Enable();
            string config = Path.Combine(Path.GetTempPath(), "garrator-tests-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(config);
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", config);
            InitSyncManager();
            done = true;
        }
    }

    // Kept apart so SyncManager is loaded only after XDG_CONFIG_HOME is set.
    static void InitSyncManager()
    {
        if (SyncManager.Instance == null) SyncManager.Init(new Immediate());
    }

    sealed class Immediate : ISynchronizeInvoke
    {
        public bool InvokeRequired { get { return false; } }
        public IAsyncResult BeginInvoke(Delegate method, object[] args) { method.DynamicInvoke(args); return null; }
        public object EndInvoke(IAsyncResult result) { return null; }
        public object Invoke(Delegate method, object[] args) { return method.DynamicInvoke(args); }
    }

    /// <summary>Waits until the condition holds (30 s at most).</summary>
    public static void WaitFor(Func<bool> condition)
    {
        for (int i = 0; i < 300 && !condition(); i++) System.Threading.Thread.Sleep(100);
        Xunit.Assert.True(condition());
    }
}

