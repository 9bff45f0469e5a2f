using System.IO;

namespace GARRATOR.Base
{
    /// <summary>
    /// The product's string table: named constants, and numbered strings that stay hidden.
    /// Each named constant holds the value its name and its use in Globals fix.
    /// The RATE_* names are case labels of Globals.GetBaseCalculatorRate, so they are constants:
    /// RATE_COUNTER_n is a counter currency, RATE_BASE_n_m an account currency under it, and
    /// RATE_TICKER_n_m the pair whose bid links the two (BASE+COUNTER where the bid is used as it
    /// is, COUNTER+BASE where its reciprocal is taken).
    /// </summary>
    public static partial class StringTable
    {
        /// <summary>Numbered string lookup: the strings stay hidden.</summary>
        public static string Get(int id)
        {
            return string.Empty;
        }

        public static readonly string VERSION_STRING = "Version {0}";

        /// <summary>The local database, the one connection-string setting.</summary>
        public static string CONN_TEXT
        {
            get { return Settings.Instance.ConnectionString; }
        }

        public static readonly string PATH_NAME_REPORTING = "Reporting";

        // Error report files: ErrorLog_<date>_<time>.log, at most ten in the reporting folder.
        public static readonly string ERROR_LOG_SEARCH_PATTERN = "ErrorLog_*.log";
        public static readonly string ERROR_LOG_FILE_NAME_FORMAT = "ErrorLog_{0}_{1}";
        public static readonly string ERROR_LOG_DATE_SEPARATOR = "/";
        public static readonly string ERROR_LOG_DATE_REPLACEMENT = "-";
        public static readonly string ERROR_LOG_TIME_SEPARATOR = ":";
        public static readonly string ERROR_LOG_TIME_REPLACEMENT = "-";
        public static readonly string ERROR_LOG_EXTENSION = ".log";
        public static readonly string MESSAGE_COLON = "Message: ";
        public static readonly string LOCATION_COLON = "Location: ";
        public static readonly string ADDITIONAL_INFORMATION_COLON = "Additional information: ";
        public static readonly string LINE_BREAK = "\r\n";

        /// <summary>
        /// "No date": the value MT4's time 0 reaches the callers as (DateTime.MinValue), so that
        /// Trade.IsClosed and the expiration sent with an order agree with the terminal.
        /// </summary>
        public static readonly string NULL_EXPIRATION_DATE_TEXT = "0001-01-01";

        public static readonly string LOCATION_OPEN_HELP = "Globals.OpenHelp";
        public static readonly string LOCATION_READ_BINARY_FILE = "Globals.ReadBinaryFile";
        public static readonly string LOCATION_COPY_FILE = "Globals.CopyFile";
        public static readonly string LOCATION_GET_IP_ADDRESS = "Globals.GetIPAddress";
        public static readonly string LOCATION_SAVE_SYMBOLS = "Globals.SaveSymbols";
        public static readonly string LOCATION_LOAD_TRADE_MANAGERS = "Globals.LoadTradeManagerProfiles";
        public static readonly string LOCATION_GET_TRADE_MANAGER = "Globals.GetTradeManagerProfileByName";
        public static readonly string LOCATION_LOAD_TRADE_MANAGER = "Globals.LoadTradeManagerProfile";
        public static readonly string LOCATION_SAVE_TRADE_MANAGER = "Globals.SaveTradeManagerProfile";
        public static readonly string LOCATION_SAVE_CURRENT_TRADE_MANAGER = "Globals.SaveCurrentTradeManagerProfile";
        public static readonly string LOCATION_DELETE_TRADE_MANAGER = "Globals.DeleteTradeManager";
        public static readonly string COPY_FILE_FAILED_FORMAT = "Copying {0} to {1} (overwrite: {2}) failed.";

        public static readonly string CURRENCY_SYMBOL_AUD = "A$";
        public static readonly string CURRENCY_SYMBOL_USD = "$";
        public static readonly string CURRENCY_AUD = "AUD";
        public static readonly string CURRENCY_USD = "USD";
        public static readonly string CURRENCY_EUR = "EUR";
        public static readonly string CURRENCY_GBP = "GBP";
        public static readonly string CURRENCY_JPY = "JPY";

        /// <summary>The IP-echo service; the appSetting IpLookupUrl points it elsewhere.</summary>
        public static string IP_LOOKUP_URL
        {
            get { return System.Configuration.ConfigurationManager.AppSettings["IpLookupUrl"] ?? "http://checkip.dyndns.org/"; }
        }
        public static readonly string IP_LOOKUP_HEADER_NAME = "User-Agent";
        public static readonly string IP_LOOKUP_HEADER_VALUE = "GARRATOR";
        // The wrapper text around the address in the service's reply.
        public static readonly string IP_LOOKUP_REMOVE_1 = "<html><head><title>Current IP Check</title></head><body>";
        public static readonly string IP_LOOKUP_REMOVE_2 = "Current IP Address: ";
        public static readonly string IP_LOOKUP_REMOVE_3 = "</body></html>";

        public const string RATE_COUNTER_0 = "CAD";
        public const string RATE_BASE_0_0 = "CAD";

        public const string RATE_COUNTER_1 = "GBP";
        public const string RATE_BASE_1_0 = "EUR";
        public const string RATE_TICKER_1_0 = "EURGBP";
        public const string RATE_TICKER_1_0_PLAIN = "EURGBP";
        public const string RATE_BASE_1_1 = "USD";
        public const string RATE_TICKER_1_1 = "GBPUSD";
        public const string RATE_TICKER_1_1_PLAIN = "GBPUSD";

        public const string RATE_COUNTER_2 = "JPY";
        public const string RATE_BASE_2_0 = "EUR";
        public const string RATE_TICKER_2_0 = "EURJPY";
        public const string RATE_TICKER_2_0_PLAIN = "EURJPY";
        public const string RATE_BASE_2_1 = "GBP";
        public const string RATE_TICKER_2_1 = "GBPJPY";
        public const string RATE_TICKER_2_1_PLAIN = "GBPJPY";
        public const string RATE_BASE_2_2 = "AUD";
        public const string RATE_TICKER_2_2 = "AUDJPY";
        public const string RATE_TICKER_2_2_PLAIN = "AUDJPY";
        public const string RATE_BASE_2_3 = "JPY";
        public const string RATE_BASE_2_4 = "USD";
        public const string RATE_TICKER_2_4 = "USDJPY";
        public const string RATE_TICKER_2_4_PLAIN = "USDJPY";
        public const string RATE_BASE_2_5 = "CHF";
        public const string RATE_TICKER_2_5 = "CHFJPY";
        public const string RATE_TICKER_2_5_PLAIN = "CHFJPY";

        public const string RATE_COUNTER_3 = "USD";
        public const string RATE_BASE_3_0 = "EUR";
        public const string RATE_TICKER_3_0 = "EURUSD";
        public const string RATE_TICKER_3_0_PLAIN = "EURUSD";
        public const string RATE_BASE_3_1 = "USD";
        public const string RATE_BASE_3_2 = "GBP";
        public const string RATE_TICKER_3_2 = "GBPUSD";
        public const string RATE_TICKER_3_2_PLAIN = "GBPUSD";
        public const string RATE_BASE_3_3 = "JPY";
        public const string RATE_TICKER_3_3 = "USDJPY";
        public const string RATE_TICKER_3_3_PLAIN = "USDJPY";
        public const string RATE_BASE_3_4 = "AUD";
        public const string RATE_TICKER_3_4 = "AUDUSD";
        public const string RATE_TICKER_3_4_PLAIN = "AUDUSD";
        public const string RATE_BASE_3_5 = "CHF";
        public const string RATE_TICKER_3_5 = "USDCHF";
        public const string RATE_TICKER_3_5_PLAIN = "USDCHF";

        public const string RATE_COUNTER_4 = "EUR";
        public const string RATE_BASE_4_0 = "USD";
        public const string RATE_TICKER_4_0 = "EURUSD";
        public const string RATE_TICKER_4_0_PLAIN = "EURUSD";
        public const string RATE_BASE_4_1 = "GBP";
        public const string RATE_TICKER_4_1 = "EURGBP";
        public const string RATE_TICKER_4_1_PLAIN = "EURGBP";

        public const string RATE_COUNTER_5 = "AUD";
        public const string RATE_BASE_5_0 = "USD";
        public const string RATE_TICKER_5_0 = "AUDUSD";
        public const string RATE_TICKER_5_0_PLAIN = "AUDUSD";

        // Chained: USDCHF gives CHF per USD, times the USD-per-AUD rate from the USD table.
        public const string RATE_COUNTER_6 = "CHF";
        public const string RATE_BASE_6_0 = "AUD";
        public const string RATE_TICKER_6_0 = "USDCHF";
        public const string RATE_TICKER_6_0_PLAIN = "USDCHF";
        public const string RATE_CROSS_COUNTER_6 = "USD";

        // Trade-manager profiles live in StartupPath/TradeManager: <name>.xml for a saved profile,
        // <ticket>Manager.xml for the manager of an open trade (TradeList reads that one).
        public static readonly string TRADE_MANAGER_DIRECTORY = "TradeManager";
        public static readonly string TRADE_MANAGER_PROFILE_DIRECTORY = TRADE_MANAGER_DIRECTORY;
        public static readonly string TRADE_MANAGER_PROFILE_EXTENSION = ".xml";
        public static readonly string TRADE_MANAGER_SAVE_PREFIX = TRADE_MANAGER_DIRECTORY + Path.DirectorySeparatorChar;
        public static readonly string TRADE_MANAGER_SAVE_EXTENSION = ".xml";
        public static readonly string TRADE_MANAGER_CURRENT_PREFIX = TRADE_MANAGER_DIRECTORY + Path.DirectorySeparatorChar;
        public static readonly string TRADE_MANAGER_CURRENT_EXTENSION = "Manager.xml";
        public static readonly string TRADE_MANAGER_DELETE_PREFIX = TRADE_MANAGER_DIRECTORY + Path.DirectorySeparatorChar;
        public static readonly string TRADE_MANAGER_DELETE_EXTENSION = ".xml";
        public static readonly string TRADE_MANAGER_PUBLISH_THREAD = "PublishTradeManager";
    }
}
