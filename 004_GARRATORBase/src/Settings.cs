using System;
using System.IO;
using System.Xml.Serialization;

namespace GARRATOR.Base
{
  /// <summary>
  /// Stores program settings
  /// </summary>
  [Serializable]
  public class Settings
  {
    //members
    private static XmlSerializer _serializer;
    /// <summary>
    /// Empty prefix mapped to an empty namespace so Save writes the root element without the
    /// default xsi and xsd namespace declarations.
    /// </summary>
    private static XmlSerializerNamespaces _namespaces;
    private static Settings _instance;

    static Settings()
    {
      _serializer = new XmlSerializer(typeof(Settings));
      _namespaces = new XmlSerializerNamespaces();
      _namespaces.Add("", "");
      // Runs once, the first time any static member is touched, so Instance is already loaded from
      // Paths.SettingsFile before any caller can read it, or set to defaults if that file is unreadable.
      try
      {
        Settings.Load();
      }
      catch (InvalidOperationException)
      {
        Settings.Instance = new Settings();
      }
    }

    //functions

    /// <summary>
    /// Gets the singleton instance
    /// </summary>
    public static Settings Instance
    {
      // Only null if the static constructor failed; every normal path through Load assigns a
      // Settings object.
      get
      {
        return _instance;
      }
      private set
      {
        _instance = value;
      }
    }

    /// <summary>
    /// Loads the settings data
    /// </summary>
    /// <param name="path">Settings file</param>
    public static void Load(string path)
    {
      // A missing file is not an error: control falls through to a fresh Settings with the field
      // defaults below.
      if (File.Exists(path))
      {
        FileStream stream = File.OpenRead(path);
        try
        {
          // Replaces the whole instance, so any reference kept from before this call still points
          // at the old object. A malformed file throws here and leaves the previous instance in
          // place.
          Settings.Instance = ((Settings)(_serializer.Deserialize(stream)));
          // Returns from inside try so the finally still disposes the stream and the default
          // object below is skipped.
          return;
        }
        finally
        {
          if (stream != null)
          {
            ((System.IDisposable)(stream)).Dispose();
          }
        }
      }
      //if file doesn't exist, create a new settings object
      Settings.Instance = new Settings();
    }

    /// <summary>
    /// Loads the settings from program files directory
    /// </summary>
    public static void Load()
    {
      // Called from the static constructor, so Paths.SettingsFile must resolve before anything
      // touches Settings.
      Settings.Load(Paths.SettingsFile);
    }

    /// <summary>
    /// Saves the settings to the specified file
    /// </summary>
    /// <param name="path">Settings File</param>
    public static void Save(string path)
    {
      // File.Create truncates an existing file before serializing, so an exception during
      // Serialize leaves a partial or empty settings file.
      FileStream stream = File.Create(path);
      try
      {
        // Writes public fields only; the static members are not serialized. Fields missing from an
        // older file keep their initializer values on load.
        _serializer.Serialize(stream, Settings.Instance, _namespaces);
      }
      finally
      {
        if (stream != null)
        {
          ((System.IDisposable)(stream)).Dispose();
        }
      }
    }

    /// <summary>
    /// Saves the settings
    /// </summary>
    public static void Save()
    {
      Settings.Save(Paths.SettingsFile);
    }

    //properties

    public string ThemeName = "default";

    /// <summary>
    /// Empty strings rather than null so the serialized element is always written and never comes
    /// back as null.
    /// </summary>
    public string P2PHostName = "";

    public bool UsePublisher = true;

    public string Username = "";

    public string Password = "";

    public int MembershipType = 0;

    /// <summary>
    /// Gets or sets DefaultSL Setting
    /// </summary>
    public bool UseDefaultSL = false;

    /// <summary>
    /// Gets or sets pips to be used for the default stoploss
    /// </summary>
    public int DefaultSLPips = 0;

    /// <summary>
    /// Gets or sets DefaultTP setting
    /// </summary>
    public bool UseDefaultTP = false;

    /// <summary>
    /// Gets or sets pips to be used for the default take profit
    /// </summary>
    public int DefaultTPPips = 0;

    /// <summary>
    /// Gets or sets whether this is the first time the app was installed
    /// </summary>
    public bool IsFirstInstall = true;

    /// <summary>
    /// Gets or sets the last known login date
    /// </summary>
    public DateTime LastLoginDate = DateTime.MinValue;

    /// <summary>
    /// Gets or sets whether to remember the password
    /// </summary>
    public bool RememberMe = false;

    /// <summary>
    /// Gets or sets whether to automatically login the user
    /// </summary>
    public bool AutoLogin = false;

    /// <summary>
    /// Gets or sets the default one click lot size
    /// </summary>
    public double DefaultOneClickLotSize = 0.10;

    /// <summary>
    /// Gets or sets whether 1 click trading is enabled or not
    /// </summary>
    public bool Enable1ClickTrading = true;

    /// <summary>
    /// Gets or sets whether to display a confirmation message box before a trade is closed automatically
    /// </summary>
    public bool ConfirmAutoCloseTrades = true;

    /// <summary>
    /// Gets or sets whether Mandate is enabled or disabled
    /// </summary>
    public bool MandateEnabled = false;

    /// <summary>
    /// Gets or sets the default manager to use
    /// </summary>
    public string DefaultManager = "";

    /// <summary>
    /// Gets or sets whether to use the default manager for manual trades
    /// </summary>
    public bool UseDefaultManagerManualTrades = false;

    /// <summary>
    /// Gets or sets whether to use the default manager for automatic trades
    /// </summary>
    public bool UseDefaultManagerAutoTrades = false;

    /// <summary>
    /// Gets or sets whether to send an email when an account is connected
    /// </summary>
    public bool SendMailOnConnectedEvent = false;

    /// <summary>
    /// Gets or sets the email address to used to send a message to on a connection event
    /// </summary>
    public string ConnectionEventEmailAddress = "";

    /// <summary>
    /// Gets or sets whether the user has been authenticated
    /// </summary>
    public bool IsAuthenticated = false;

    /// <summary>
    /// Gets or sets the retry count for all operations with the platform
    /// </summary>
    public int RetryCount = 2;
    
    /// <summary>
    /// Gets or sets the amount of time in milliseconds to wait for MT4 to perform an operation
    /// </summary>
    public int MT4OperationFailWaitTimeMS = 100;

    /// <summary>
    /// Gets or sets whether the EA will apply default Stoploss and Takeprofit settings to manual trades 
    /// when 1 class trading is used
    /// </summary>
    public bool AutoTradingEnabled = true;

    /// <summary>
    /// No initializer, so it starts false both for a new object and for a file that lacks the
    /// element.
    /// </summary>
    public bool AutoTradingPaused;

    /// <summary>
    /// Set max slippage in orders
    /// </summary>
    public int Slippage = 7;

    public bool GARRATORFriendsEnabled;

    /// <summary>
    /// Gets or sets the max cubes to display per trade
    /// </summary>
    public int CubeSize = 2;

    /// <summary>
    /// Gets or sets whether the one click order placement confirmation dialog is paused
    /// </summary>
    public bool OCOIsOn = true;

    /// <summary>
    /// Gets or sets the current cube mode: 0 - Simple, 1 - Advanced
    /// </summary>
    public int CubeMode = 1;

    public bool UseNoSLCloseTrade = false;

    /// <summary>
    /// Gets or sets the floating profit precentage of equity to trigger cube behavior
    /// </summary>
    public double FloatingProfitPercentTrigger = 0;

    public bool FloatingProfitUseClosePartial = false;
    /// <summary>
    /// Read with FloatingProfitUseClosePartial; a value of 0 means nothing is closed partially.
    /// </summary>
    public int FloatingProfitClosePartialPercent = 0;

    /// <summary>
    /// Gets or sets the floating loss precentage of equity to trigger cube behavior
    /// </summary>
    public double FloatingLossPercentTrigger = 0;

    /// <summary>
    /// Gets or sets percentage of orders to close when risk is exceeded
    /// </summary>
    public int FloatingLossClosePartialPercent = 0;

    /// <summary>
    /// Gets or sets whether to user float loss behavior
    /// </summary>
    public bool FloatingLossUseClosePartial = false;

    public bool Debug_UseRisk = true;

    public bool Debug_UseDataRefresh = true;

    public bool Debug_RemoveTrades = true;

    public bool Debug_AccountBalances =true;

    public bool Debug_UseTradeManagers = true;

    public bool Debug_UseDefualtTPSL = true;

    public bool Broker_FIFOEnabled = false;

    public bool IsUpgraded = false;

    public bool ConfirmCloseAllTrades = true;

    public bool Runtime_VerboseLogging = false;

    public string GARRATORConnectionString = "Data Source=203.0.113.10,21433;Initial Catalog=TST_GARRATORBook_EA;Persist Security Info=True;User ID=<db-user>;Password=<db-password>";

    public string GARRATORLocalConnectionString = "Data Source=localhost;Initial Catalog=tst_myfxbook_ea;Persist Security Info=True;User ID=<db-user>;Password=<db-password>";

    /// <summary>
    /// The local database that GarratorDataContext opens: a SQL Server Compact file in the data
    /// folder.
    /// </summary>
    public string ConnectionString = Path.Combine(Paths.DataDirectory, "GARRATOR_Local.sdf");

    /// <summary>
    /// The SMTP server Email.SendEmail sends through, and whether it asks for TLS (STARTTLS).
    /// </summary>
    public string SmtpHost = "smtp.gmail.com";

    public int SmtpPort = 587;

    public bool SmtpEnableSsl = true;

    public bool PublishClosedTrades = true;

    public bool PublishOpenTrades = true;

    public int ConnectedAccountID = 0;

    public bool Debug_ProcessClosedTrades = true;

    public int SessionErrorReports = 0;

    /// <summary>
    /// TimerRefresh and RefreshTimerInterval are separate fields and are saved independently, even
    /// though both default to 400.
    /// </summary>
    public int TimerRefresh = 400;

    public int RefreshTimerInterval = 400;

    /// <summary>
    /// Gets or sets the locale used by the program
    /// </summary>
    public string OverwriteLocale = "en-US";

    /// <summary>
    /// Test setting used for experimentat options
    /// </summary>
    public int TestSetting = 0;

    /// <summary>
    /// Gets or sets the locale to use if different from the operating system local.  
    /// </summary>
    public string LocaleOverride = "en-US";

    /// <summary>
    /// Count of columns, default 3.
    /// </summary>
    public int ManualTradingColumns = 3;

    public bool AlwaysOnTop = false;
  }
}
