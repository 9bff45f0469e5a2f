/*
 * Shared static helpers for the rest of the program. They cover hardware and version strings, a
 * capped error-file writer, file copy and lock-wait helpers, currency and timeframe lookups, MT4
 * pip and conversion-rate maths, a plain-text symbols list, and encrypted trade manager profiles
 * stored under the startup folder. Many methods catch their own exceptions, log them through
 * Log.Instance and return a fallback such as null, false, an empty string or a fresh TradeManager;
 * GetBaseCalculatorRate, GetPipValue and GetSymbols let exceptions through. GetPipValue builds on
 * GetPointBySymbol and GetBaseCalculatorRate, and the rate lookup can call itself once to chain
 * two quotes. Trade manager profiles pass through SimpleAes on both read and write, and a normal
 * save also publishes the profile on a background thread.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Diagnostics;
using System.Threading;
using System.Security.Cryptography;
using System.Management;
using Microsoft.Win32;
using System.Windows.Forms;
using System.ComponentModel;
using Microsoft.VisualBasic;
using System.Data.Linq;
using System.Net;
using MetaTraderApi;
using GARRATOR.APIClient.GARRATOR;
using log4net;
using GARRATOR.Base.Rest;

namespace GARRATOR.Base
{
    /// <summary>
    /// The only field is the readonly CloseArrow colour, so no call depends on another having run
    /// first.
    /// </summary>
    public static class Globals
    {
        #region Public Functions
        public static string GetHardwareID()
		{

            // Every caller gets an ID built from the same fixed six-flag combination, so IDs from
            // different parts of the program can be compared.
            return GARRATOR.Base.LicenseManager.HardwareId.Create(true, true, false, true, true, true);
		}

		public static string GetVersionString()
		{
            // Places Application.ProductVersion into the VERSION_STRING format, so the shown text
            // follows the assembly's product version.
            return String.Format(StringTable.VERSION_STRING, Application.ProductVersion.ToString());
		}
        public static string ConnString()
        {
            // Returns whatever string GarratorDataContext.CreateIfNew gives back for CONN_TEXT;
            // any database setup happens inside that call.
            return Data.GarratorDataContext.CreateIfNew(StringTable.CONN_TEXT);
        }

        /// <summary>
        /// The local database; the same setting as ConnString().
        /// </summary>
        public static string ConnectionString
        {
            // Read on each access from the Settings singleton rather than through CreateIfNew as
            // ConnString does, so nothing is created here.
            get { return Settings.Instance.ConnectionString; }
        }

        /// <summary>
        /// The colour of the arrow MT4 draws where the trade monitor closes part of an order.
        /// </summary>
        public static readonly System.Drawing.Color CloseArrow = System.Drawing.Color.Red;
        public static string GetReportingPath()
        {
            // The reporting folder is fixed relative to the executable's folder, not the working
            // directory.
            return Path.Combine(Application.StartupPath, StringTable.PATH_NAME_REPORTING);
        }
        /// <summary>
        /// Writes one text file per error into the reporting folder. The file holds the exception
        /// text, the location and any extra note.
        /// </summary>
        public static void WriteErrorToFile(Exception ex, string Location, string AdditionalMessage)
        {

			
            // Every step sits in a try whose catch is empty, because this is the error path
            // itself: a failure here (no write access, full disk) must not raise a second
            // exception.
            try
            {
                string drPath = GetReportingPath();
                if (Directory.Exists(drPath) == false)
                    Directory.CreateDirectory(drPath);

                DirectoryInfo di = new DirectoryInfo(drPath);

                // Once ten or more files match the error-log pattern, new errors are dropped
                // without a trace; nothing here removes old files, so the count stays at ten until
                // someone clears the folder.
                if (di.GetFiles(StringTable.ERROR_LOG_SEARCH_PATTERN).Length >= 10)
                    return;

                // The name comes from the current short date and long time with their separators
                // swapped out. Two errors whose date and time text match share one name, and
                // File.WriteAllText then replaces the earlier file.
                string fileName = string.Format(StringTable.ERROR_LOG_FILE_NAME_FORMAT, DateTime.Now.ToShortDateString().Replace(StringTable.ERROR_LOG_DATE_SEPARATOR, StringTable.ERROR_LOG_DATE_REPLACEMENT), DateTime.Now.ToLongTimeString().Replace(StringTable.ERROR_LOG_TIME_SEPARATOR, StringTable.ERROR_LOG_TIME_REPLACEMENT));
                string path = Path.Combine(drPath, fileName) + StringTable.ERROR_LOG_EXTENSION;
                StringBuilder stringBuilder = new StringBuilder();
                // ex.ToString() includes the stack trace and any inner exceptions, not just the
                // message.
                stringBuilder.Append(StringTable.MESSAGE_COLON + ex.ToString() + StringTable.LINE_BREAK);
                stringBuilder.Append(StringTable.LOCATION_COLON + Location + StringTable.LINE_BREAK);
                stringBuilder.Append(StringTable.ADDITIONAL_INFORMATION_COLON + AdditionalMessage + StringTable.LINE_BREAK);
                File.WriteAllText(path, stringBuilder.ToString());
            }
            catch { /* too much stuff broken already */ }
        }

        /// <summary>
        /// Our database null date value
        /// </summary>
        /// <returns></returns>
        public static DateTime NULL_EXPIRATION_DATE()
        {
            // Convert.ToDateTime parses with the current culture, so the stored text must be in a
            // form that culture can read or this throws FormatException.
            return Convert.ToDateTime(StringTable.NULL_EXPIRATION_DATE_TEXT);
        }

        /// <summary>
        /// Opens an online help page for the given topic; on failure it logs and returns without
        /// telling the user.
        /// </summary>
        public static void OpenHelp(enHelpTopic Content)
        {
            try
            {
                string sURL = string.Empty;

                // Concatenating an enum writes its member name, or its number if the value has no
                // named member.
                sURL = Paths.ONLINE_HELP_PATH + Content;
                // Process.Start hands the URL to the shell, which opens it in the default handler
                // for that address.
                Process.Start(sURL);
            }
            catch (Exception ex)
            {
                Log.Instance.LogError(ex, StringTable.LOCATION_OPEN_HELP, string.Empty);
            }


        }
        /// <summary>
        /// Treats return codes 0, 1 and 4108 as success and every other value, negatives included,
        /// as an error.
        /// </summary>
        public static bool IsError(int Code)
		{
			switch (Code)
			{
				case 0: return false;
				case 1: return false;
				case 4108: return false;
				default: return true;
			}

		}
        #endregion
        #region File Management

        /// <summary>
        /// Returns the whole file as a byte array, or null after logging if it can't be opened or
        /// read.
        /// </summary>
        public static byte[] ReadBinaryFile(string fileName)
        {
            try
            {
                using (var file = new FileStream(fileName, FileMode.Open, FileAccess.Read))
                {
                    byte[] bytes = null;
                    BinaryReader br = new BinaryReader(file);
                    // Convert.ToInt32 throws OverflowException for files over int.MaxValue bytes;
                    // the catch turns that into a null result too.
                    bytes = br.ReadBytes(Convert.ToInt32(file.Length));
                    return bytes;
                }
            }
            catch (Exception ex)
            {
                Log.Instance.LogError(ex, StringTable.LOCATION_READ_BINARY_FILE, string.Empty);
                return null;
            }
        }

        /// <summary>
        /// If Destination already exists, the copy runs only when IsExpert is true. In that case
        /// OverWrite decides whether CopyTo may replace the file, and with OverWrite false CopyTo
        /// throws IOException, which is logged here. A destination that does not exist yet is
        /// always copied to.
        /// </summary>
        public static bool CopyFile(bool IsExpert, string Source, string Destination, bool OverWrite)
        {
            bool ReturnValue = false;

            FileInfo File = null;

            try
            {
                File = new FileInfo(Source);
                if (System.IO.File.Exists(Destination))
                {
                    if (IsExpert)
                    {
                        File.CopyTo(Destination, OverWrite);
                    }
                }
                else
                {
                    File.CopyTo(Destination, OverWrite);
                }
            }
            catch (Exception ex)
            {


                // The log entry records source, destination and the overwrite flag, so a failed
                // copy can be traced without a debugger.
                Log.Instance.LogError(ex, StringTable.LOCATION_COPY_FILE, string.Format(StringTable.COPY_FILE_FAILED_FORMAT, Source, Destination, OverWrite));
            }
            return ReturnValue;
        }
        #endregion

        #region Helper

        /// <summary>
        /// EUR, GBP and JPY use literal symbol characters and AUD and USD come from StringTable.
        /// NotSet and any other value give an empty string.
        /// </summary>
        public static string GetCurrencySymbolByCurrency(enAccountCurrency AccountCurrency)
        {
            switch (AccountCurrency)
            {
                case enAccountCurrency.EUR:
                    return '€'.ToString();
                case enAccountCurrency.GBP:
                    return '£'.ToString();
                case enAccountCurrency.JPY:
                    return '¥'.ToString();
                case enAccountCurrency.AUD:
                    return StringTable.CURRENCY_SYMBOL_AUD;
                case enAccountCurrency.USD:
                    return StringTable.CURRENCY_SYMBOL_USD;
                default:
                    return string.Empty;
            }
        }

        /// <summary>
        /// Retrieve enum from string name of currency
        /// </summary>
        /// <param name="AccountCurrency"></param>
        /// <returns></returns>
        public static enAccountCurrency GetCurrencyByCurrencyString(string AccountCurrency)
        {
            if (AccountCurrency == StringTable.CURRENCY_AUD)
            {
                return enAccountCurrency.AUD;
            }

            if (AccountCurrency == StringTable.CURRENCY_USD)
            {
                return enAccountCurrency.USD; 
            }
            
            if (AccountCurrency == StringTable.CURRENCY_EUR)
            {
                return enAccountCurrency.EUR;
            }

            if (AccountCurrency == StringTable.CURRENCY_GBP)
            {
                return enAccountCurrency.GBP;
            }

            if (AccountCurrency == StringTable.CURRENCY_JPY)
            {
                return enAccountCurrency.JPY;
            }

            return enAccountCurrency.NotSet;
        }

        /// <summary>
        /// Maps a chart period in minutes to the MetaTrader API timeframe: for example 60 gives H1,
        /// 240 gives H4 and 1440 gives D1.
        /// </summary>
        public static Timeframe GetAPITimeframe(int _Period)
        {
            // Any period not listed below, such as 0 or 120, returns this default: the Timeframe
            // member whose underlying value is zero.
            Timeframe Time = default(Timeframe);

            switch (_Period)
            {
                case 1:
                    Time = Timeframe.M1;
                    break;
                case 5:
                    Time = Timeframe.M5;
                    break;
                case 15:
                    Time = Timeframe.M15;
                    break;
                case 30:
                    Time = Timeframe.M30;
                    break;
                case 60:
                    Time = Timeframe.H1;
                    break;
                case 240:
                    Time = Timeframe.H4;
                    break;
                case 1440:
                    Time = Timeframe.D1;
                    break;
                case 10080:
                    Time = Timeframe.W1;
                    break;
                case 43200:
                    Time = Timeframe.MN1;
                    break;
            }

             return Time;
        }
        #endregion

        #region Trade Manager Helpers
        /// <summary>
        /// Blocks the calling thread until the file can be opened with no sharing, or until the
        /// attempts run out. Trace: numTries rises before each try and the check runs after a
        /// failure, so the 11th failure sees 11 &gt; 10 and returns false. That is 11 attempts with
        /// 10 sleeps of 500 ms, about five seconds at worst.
        /// </summary>
        public static bool WaitForFile(string fullPath)
        {
            int numTries = 0;
            bool functionReturnValue = false;
            while (true)
            {
                numTries = numTries + 1;
                // Attempt to open the file exclusively.
                try
                {
     // FileShare.None makes the open fail while any other handle has the file open, which is how
     // the method detects that another process is still writing.
     System.IO.FileStream fs =new System.IO.FileStream(fullPath, System.IO.FileMode.Open, System.IO.FileAccess.ReadWrite, System.IO.FileShare.None, 100);
                    try
                    {
                        // ReadByte on an empty file returns -1 without throwing, so an empty but
                        // unlocked file still counts as ready.
                        fs.ReadByte();

                        functionReturnValue = true;

                    }

                    finally
                    {
                        if (fs != null)
                        {
                            fs.Dispose();
                        }
                    }

                    // Leaves the loop after one successful open; the finally above has already
                    // closed the stream, so the caller can open the file itself.
                    break;

                }
                catch (Exception)
                {
                    // If we fail more than 10 times in a row, return False.
                    if (numTries > 10)
                    {
                        functionReturnValue = false;
                        break;
                    }
                    // Put thread to sleep
                    System.Threading.Thread.Sleep(500);
                }
            }
            return functionReturnValue;

        }

        /// <summary>
        /// Uses external web service to retrieve IP
        /// </summary>
        /// <returns></returns>
        public static string GetIPAddress()
        {
            string sReturn = string.Empty;

            try
            {
                WebClient wc = new WebClient();
                // The lookup service receives this extra request header on every call.
                wc.Headers.Add(StringTable.IP_LOOKUP_HEADER_NAME, StringTable.IP_LOOKUP_HEADER_VALUE);

                string sURL = StringTable.IP_LOOKUP_URL;
                Stream data = wc.OpenRead(sURL);
                StreamReader reader = new StreamReader(data);
                sReturn = reader.ReadToEnd();
                data.Close();
                reader.Close();

                // The response is cut down by deleting three fixed substrings and trimming;
                // whatever text is left is returned as the address with no further checking.
                sReturn = sReturn.Replace(StringTable.IP_LOOKUP_REMOVE_1, string.Empty).Replace(StringTable.IP_LOOKUP_REMOVE_2, string.Empty);
                sReturn = sReturn.Replace(StringTable.IP_LOOKUP_REMOVE_3, string.Empty).Trim();
            }
            catch (Exception ex)
            {
                Log.Instance.LogError(ex, StringTable.LOCATION_GET_IP_ADDRESS, string.Empty);
            }

            return sReturn;
        }
        #endregion


        #region Currency Conversion

        /// <summary>
        /// Finds the rate that converts between BaseCurrency and the Counter currency. The outer
        /// switch picks the counter and the inner one picks the base. Each branch returns 1 when no
        /// conversion is needed, a quote's bid, or the bid's reciprocal, depending on which way
        /// round that market quotes the pair.
        /// </summary>
        public static double GetBaseCalculatorRate(MetaTrader MT4, string BaseCurrency, string Counter, string Suffix)
        {
            bool bClearActive = false;
            double dReturn = 0;
            string Ticker = null;

            // A non-empty Suffix means the broker names symbols with an extra ending. Tickers are
            // then built as the base constant plus Suffix; otherwise a separate _PLAIN constant is
            // used.
            if (!string.IsNullOrEmpty(Suffix))
            {
                bClearActive = true;
            }

            switch (Counter)
            {
                case StringTable.RATE_COUNTER_0:
                    switch (BaseCurrency)
                    {
                        case StringTable.RATE_BASE_0_0:
                            return 1;
                    }
                    break;

                case StringTable.RATE_COUNTER_1:
                    switch (BaseCurrency)
                    {
                        case StringTable.RATE_BASE_1_0:
                            if (bClearActive)
                            {
                                Ticker = StringTable.RATE_TICKER_1_0 + Suffix;
                            }
                            else
                            {
                                Ticker = StringTable.RATE_TICKER_1_0_PLAIN;
                            }
                            return MT4.MarketInfo(Ticker, InfoMode.BID);
                        case StringTable.RATE_BASE_1_1:
                            if (bClearActive)
                            {
                                Ticker = StringTable.RATE_TICKER_1_1 + Suffix;
                            }
                            else
                            {
                                Ticker = StringTable.RATE_TICKER_1_1_PLAIN;
                            }
                            // The inverse is taken because this ticker quotes the pair the other
                            // way round. If MarketInfo returns 0 for an unknown symbol, the
                            // division gives positive infinity rather than throwing.
                            return 1 / MT4.MarketInfo(Ticker, InfoMode.BID);
                    }
                    break;

                case StringTable.RATE_COUNTER_2:
                    switch (BaseCurrency)
                    {
                        case StringTable.RATE_BASE_2_0:
                            if (bClearActive)
                            {
                                Ticker = StringTable.RATE_TICKER_2_0 + Suffix;
                            }
                            else
                            {
                                Ticker = StringTable.RATE_TICKER_2_0_PLAIN;
                            }
                            return MT4.MarketInfo(Ticker, InfoMode.BID);
                        case StringTable.RATE_BASE_2_1:
                            if (bClearActive)
                            {
                                Ticker = StringTable.RATE_TICKER_2_1 + Suffix;
                            }
                            else
                            {
                                Ticker = StringTable.RATE_TICKER_2_1_PLAIN;
                            }
                            return MT4.MarketInfo(Ticker, InfoMode.BID);
                        case StringTable.RATE_BASE_2_2:
                            if (bClearActive)
                            {
                                Ticker = StringTable.RATE_TICKER_2_2 + Suffix;
                            }
                            else
                            {
                                Ticker = StringTable.RATE_TICKER_2_2_PLAIN;
                            }
                            return MT4.MarketInfo(Ticker, InfoMode.BID);
                        case StringTable.RATE_BASE_2_3:
                            return 1;
                        case StringTable.RATE_BASE_2_4:
                            if (bClearActive)
                            {
                                Ticker = StringTable.RATE_TICKER_2_4 + Suffix;
                            }
                            else
                            {
                                Ticker = StringTable.RATE_TICKER_2_4_PLAIN;
                            }
                            return MT4.MarketInfo(Ticker, InfoMode.BID);
                        case StringTable.RATE_BASE_2_5:
                            if (bClearActive)
                            {
                                Ticker = StringTable.RATE_TICKER_2_5 + Suffix;
                            }
                            else
                            {
                                Ticker = StringTable.RATE_TICKER_2_5_PLAIN;
                            }
                            return MT4.MarketInfo(Ticker, InfoMode.BID);
                    }
                    break;

                case StringTable.RATE_COUNTER_3:
                    switch (BaseCurrency)
                    {
                        case StringTable.RATE_BASE_3_0:
                            if (bClearActive)
                            {
                                Ticker = StringTable.RATE_TICKER_3_0 + Suffix;
                            }
                            else
                            {
                                Ticker = StringTable.RATE_TICKER_3_0_PLAIN;
                            }
                            return MT4.MarketInfo(Ticker, InfoMode.BID);
                        case StringTable.RATE_BASE_3_1:
                            return 1;
                        case StringTable.RATE_BASE_3_2:
                            if (bClearActive)
                            {
                                Ticker = StringTable.RATE_TICKER_3_2 + Suffix;
                            }
                            else
                            {
                                Ticker = StringTable.RATE_TICKER_3_2_PLAIN;
                            }
                            return MT4.MarketInfo(Ticker, InfoMode.BID);
                        case StringTable.RATE_BASE_3_3:
                            if (bClearActive)
                            {
                                Ticker = StringTable.RATE_TICKER_3_3 + Suffix;
                            }
                            else
                            {
                                Ticker = StringTable.RATE_TICKER_3_3_PLAIN;
                            }
                            return 1 / MT4.MarketInfo(Ticker, InfoMode.BID);
                        case StringTable.RATE_BASE_3_4:
                            if (bClearActive)
                            {
                                Ticker = StringTable.RATE_TICKER_3_4 + Suffix;
                            }
                            else
                            {
                                Ticker = StringTable.RATE_TICKER_3_4_PLAIN;
                            }
                            return MT4.MarketInfo(Ticker, InfoMode.BID);
                        case StringTable.RATE_BASE_3_5:
                            if (bClearActive)
                            {
                                Ticker = StringTable.RATE_TICKER_3_5 + Suffix;
                            }
                            else
                            {
                                Ticker = StringTable.RATE_TICKER_3_5_PLAIN;
                            }
                            return 1 / MT4.MarketInfo(Ticker, InfoMode.BID);
                    }
                    break;

                case StringTable.RATE_COUNTER_4:
                    switch (BaseCurrency)
                    {
                        case StringTable.RATE_BASE_4_0:
                            if (bClearActive)
                            {
                                Ticker = StringTable.RATE_TICKER_4_0 + Suffix;
                            }
                            else
                            {
                                Ticker = StringTable.RATE_TICKER_4_0_PLAIN;
                            }
                            return 1 / MT4.MarketInfo(Ticker, InfoMode.BID);
                        case StringTable.RATE_BASE_4_1:
                            if (bClearActive)
                            {
                                Ticker = StringTable.RATE_TICKER_4_1 + Suffix;
                            }
                            else
                            {
                                Ticker = StringTable.RATE_TICKER_4_1_PLAIN;
                            }
                            return 1 / MT4.MarketInfo(Ticker, InfoMode.BID);
                    }
                    break;

                case StringTable.RATE_COUNTER_5:
                    switch (BaseCurrency)
                    {
                        case StringTable.RATE_BASE_5_0:
                            if (bClearActive)
                            {
                                Ticker = StringTable.RATE_TICKER_5_0 + Suffix;
                            }
                            else
                            {
                                Ticker = StringTable.RATE_TICKER_5_0_PLAIN;
                            }
                            return 1 / MT4.MarketInfo(Ticker, InfoMode.BID);
                    }
                    break;

                case StringTable.RATE_COUNTER_6:
                    switch (BaseCurrency)
                    {
                        case StringTable.RATE_BASE_6_0:
                            if (bClearActive)
                            {
                                Ticker = StringTable.RATE_TICKER_6_0 + Suffix;
                            }
                            else
                            {
                                Ticker = StringTable.RATE_TICKER_6_0_PLAIN;
                            }
                            dReturn = MT4.MarketInfo(Ticker, InfoMode.BID);
                            // Chains two quotes: this ticker's bid is multiplied by the rate this
                            // method returns for the same base against RATE_CROSS_COUNTER_6. If
                            // that inner lookup yields 0, the product is 0.
                            return dReturn * GetBaseCalculatorRate(MT4, BaseCurrency, StringTable.RATE_CROSS_COUNTER_6, Suffix);
                    }
                    break;
            }

            // Any combination not listed returns 0. GetPipValue divides by this value, so there
            // the result becomes infinity or NaN.
            return 0;
        }

        /// <summary>
        /// A distance of Pips pips as a price difference for the symbol, e.g. 20 pips on a 5-digit
        /// EURUSD is 0.0020.
        /// </summary>
        public static double GetPriceAsPipsFromPrice(MetaTrader Instance, string Symbol, int Pips)
        {
            // Trace: 20 pips on a 3-digit JPY pair uses a point of 0.001, which becomes 0.01,
            // giving 0.20.
            return Pips * GetPointBySymbol(Instance, Symbol);
        }

        /// <summary>
        /// Turns a broker's point into a pip size. Fractional-pip quotes with a point of 0.00001
        /// give 0.0001, and 0.001 gives 0.01; any other point is returned unchanged. The tests use
        /// exact double equality, so only values returned as exactly these literals are converted.
        /// </summary>
        public static double GetPointBySymbol(MetaTrader Instance, string Symbol)
        {
            double Point = 0;
            double ReturnValue = 0;

            Point = Instance.MarketInfo(Symbol, InfoMode.POINT);

            if (Point == 0.00001)
            {
                ReturnValue = 0.0001;
            }
            else if (Point == 0.001)
            {
                ReturnValue = 0.01;
            }
            else
            {
                ReturnValue = Point;
            }

            return ReturnValue;
        }

        /// <summary>
        /// This function calculates the pip value
        /// </summary>
        /// <param name="MT4"></param>
        /// <param name="CurrencyPair"></param>
        /// <param name="ContractSize"></param>
        /// <param name="LotSize"></param>
        /// <param name="BaseCurrency"></param>
        /// <returns></returns>
        public static double GetPipValue(MetaTrader MT4, string CurrencyPair, double ContractSize, double LotSize, string BaseCurrency)
        {
            double Price = 0;
            string CounterCurrency = null;
            double Point = 0;
            string Part2 = null;
            string Part1 = null;
            double PipValue = 0;
            double ReturnValue = 0;

            // Throws ArgumentOutOfRangeException, which is not caught here, when CurrencyPair is
            // shorter than six characters.
            Part1 = CurrencyPair.Substring(0, 6);
            // Replace deletes every occurrence of the six-character core, so "EURUSDm" leaves "m"
            // as the suffix passed to the rate lookup.
            Part2 = CurrencyPair.Replace(Part1, string.Empty);

            // Characters 3 to 5 are the counter (quote) currency, such as "USD" in "EURUSD".
            CounterCurrency = Part1.Substring(3, 3);

            Price = MT4.MarketInfo(CurrencyPair, InfoMode.BID);

            Point = GetPointBySymbol(MT4, CurrencyPair);

            // Point divided by price, then multiplied by price again below, cancels out: the
            // result is Point × LotSize × ContractSize in the counter currency. A bid of 0 makes
            // this infinity, and the product below then becomes NaN.
            PipValue = Point / Price;

            ReturnValue = PipValue * (LotSize * ContractSize) * Price;

            // Trace: EURUSD at 1.1000 with a 0.00001 point (pip 0.0001), 1 lot and a 100000
            // contract gives 10 in the counter currency. That 10 is then divided by the rate from
            // BaseCurrency to that counter, so a rate of 1 leaves it at 10.
            return ReturnValue / GetBaseCalculatorRate(MT4, BaseCurrency, CounterCurrency, Part2);
        }

        /// <summary>
        /// Returns the symbols file as a list with one trimmed, non-blank entry per line; a missing
        /// file gives an empty list. Read errors are not caught here.
        /// </summary>
        public static List<string> GetSymbols()
        {
            List<string> SymbolList = new List<string>();
            string[] Symbols = null;
            int i = 0;
            int l = 0;

            if (File.Exists(Paths.SymbolsFile))
            {
                StreamReader SR = File.OpenText(Paths.SymbolsFile);
                // Splitting on '\n' leaves a '\r' on Windows line endings; the Trim below removes
                // it along with other whitespace.
                Symbols = SR.ReadToEnd().Split('\n');
                SR.Close();

                // UBound returns the last index, not the count, which is why the loop below uses
                // <=.
                l = Convert.ToInt32((Information.UBound(Symbols, 1)));

                for (i = 0; i <= l; i++)
                {
                    string sCleanText = Symbols[i].Trim();
                    if (sCleanText != string.Empty)
                    {
                        SymbolList.Add(sCleanText);
                    }
                }
            }
            return SymbolList;
        }

        /// <summary>
        /// Rewrites the symbols file with one entry per line, in list order. It returns false after
        /// logging if anything throws.
        /// </summary>
        public static bool SaveSymbols(List<string> SymbolsList)
        {
            bool bSuccess = true;
            System.IO.StreamWriter SW = null;

            try
            {
                System.IO.FileInfo fi = new System.IO.FileInfo(Paths.SymbolsFile);

                // FileInfo.Delete does not throw when the file is absent. If a later step fails,
                // the old file is already gone, so the symbol list on disk is lost until the next
                // successful save.
                fi.Delete();
                SW = new System.IO.StreamWriter(Paths.SymbolsFile, false);

                foreach (string s in SymbolsList)
                {
                    SW.WriteLine(s);
                }

                SW.Close();
                SW.Dispose();

            }
            catch (Exception ex)
            {
                bSuccess = false;
                Log.Instance.LogError(ex, StringTable.LOCATION_SAVE_SYMBOLS, string.Empty);
            }

            return bSuccess;
        }


        #endregion

        #region TradeManager

        /// <summary>
        /// Loads every file in the trade manager folder as a profile and returns them in a
        /// BindingList, which can feed UI binding. An exception partway through is logged, and the
        /// profiles loaded so far are still returned.
        /// </summary>
        public static BindingList<TradeManager> LoadTradeManagerProfiles(bool AddBlankToStart)
        {

            BindingList<TradeManager> ReturnList = new BindingList<TradeManager>();

            try
            {
                string sPath = Path.Combine(Application.StartupPath, StringTable.TRADE_MANAGER_DIRECTORY);

                if (Directory.Exists(sPath))
                {
                    DirectoryInfo di = new DirectoryInfo(sPath);

                    foreach (FileInfo f in di.GetFiles())
                    {
                        // LoadTradeManagerProfile catches its own errors, so an unreadable file
                        // appears as a default TradeManager entry rather than being skipped.
                        ReturnList.Add(LoadTradeManagerProfile(f.FullName));
                    }

                }
                else
                {
                    // On first run the folder is created. The listing that follows finds no files,
                    // so only the optional blank entry can be returned.
                    Directory.CreateDirectory(sPath);

                    DirectoryInfo di = new DirectoryInfo(sPath);

                    foreach (FileInfo f in di.GetFiles())
                    {
                        ReturnList.Add(LoadTradeManagerProfile(f.FullName));
                    }
                }

                //Add blank
                if (AddBlankToStart)
                {
                    // With AddBlankToStart, index 0 holds an empty-named profile and real profiles
                    // shift down by one.
                    TradeManager Blank = new TradeManager();
                    Blank.ProfileName = string.Empty;
                    ReturnList.Insert(0, Blank);
                }
            }

            catch (Exception ex)
            {
                Log.Instance.LogError(ex, StringTable.LOCATION_LOAD_TRADE_MANAGERS, string.Empty);
            }

            return ReturnList;
        }

        /// <summary>
        /// Looks the profile up by name in TRADE_MANAGER_PROFILE_DIRECTORY, which is a separate
        /// constant from the folder LoadTradeManagerProfiles lists. It never returns null: a
        /// missing file, a null decrypt result or an exception all give a fresh TradeManager.
        /// </summary>
        public static TradeManager GetTradeManagerProfileByName(string Name)
        {
            string Profile = null;
            TradeManager TradeManager = new TradeManager();

            try
            {

                SimpleAes SA = new SimpleAes();

                string sPath = Path.Combine(Application.StartupPath, StringTable.TRADE_MANAGER_PROFILE_DIRECTORY);

                Profile = Path.Combine(sPath, Name + StringTable.TRADE_MANAGER_PROFILE_EXTENSION);

                if (File.Exists(Profile))
                {
                    // If decryption throws, the variable keeps the instance created at the top, so
                    // the caller still gets a usable default.
                    TradeManager = SA.DecryptAndDeserialize<TradeManager>(Profile) ?? new TradeManager();
                }
                else
                {
                    TradeManager = new TradeManager();
                }

            }
            catch (Exception ex)
            {
                Log.Instance.LogError(ex, StringTable.LOCATION_GET_TRADE_MANAGER, string.Empty);
            }

            return TradeManager;
        }

        /// <summary>
        /// Despite its name, the parameter is a full file path, as passed from
        /// LoadTradeManagerProfiles.
        /// </summary>
        public static TradeManager LoadTradeManagerProfile(string ProfileName)
        {
            TradeManager TradeManager = new TradeManager();

            try
            {

    SimpleAes SA =new SimpleAes();

                if (File.Exists(ProfileName))
                {
                    TradeManager = SA.DecryptAndDeserialize<TradeManager>(ProfileName);
                }
                else
                {
                    TradeManager = new TradeManager();
                }
            }
            catch (Exception ex)
            {
                Log.Instance.LogError(ex, StringTable.LOCATION_LOAD_TRADE_MANAGER, string.Empty);
            }

    // Covers a null result from DecryptAndDeserialize, so callers never get null.
    if (TradeManager != null)
            {

                return TradeManager;
            }
            else
            {
                return new TradeManager();
            }

        }

        /// <summary>
        /// Saves the trade manager to disk
        /// </summary>
        /// <param name="TradeManager"></param>
        /// <returns></returns>
        public static bool SaveTradeManagerProfile(TradeManager TradeManager)
        {
            bool ReturnValue = false;

    SimpleAes SA =new SimpleAes();

            try
            {
                //We want to save the profile

                string Profile = Path.Combine(Application.StartupPath, StringTable.TRADE_MANAGER_SAVE_PREFIX + TradeManager.ProfileName + StringTable.TRADE_MANAGER_SAVE_EXTENSION);

                // The return value is set to true only after the file is written. If starting the
                // publish thread then throws, the catch resets it to false even though the file is
                // already on disk.
                SA.EncryptAndSerialize<TradeManager>(TradeManager, Profile);
                ReturnValue = true;

                GARRATOR.Base.Rest.TradeManagerAdd RestAdd = new GARRATOR.Base.Rest.TradeManagerAdd(TradeManager);
                // Publishing runs off the caller's thread and its outcome is not reported back. As
                // a background thread it does not keep the process alive at exit, so a publish
                // still running at shutdown is cut off.
                Thread worker = new Thread(RestAdd.Publish);
                worker.IsBackground = true;
                worker.Name = StringTable.TRADE_MANAGER_PUBLISH_THREAD;
                worker.Start();
            }
            catch (Exception ex)
            {
                ReturnValue = false;
                Log.Instance.LogError(ex, StringTable.LOCATION_SAVE_TRADE_MANAGER, string.Empty);
            }

            return ReturnValue;
        }


        /// <summary>
        /// Saves the trade manager to disk
        /// </summary>
        /// <param name="TradeManager"></param>
        /// <returns></returns>
        public static bool SaveCurrentTradeManagerProfile(TradeManager TradeManager)
        {
            bool ReturnValue = false;

    SimpleAes SA =new SimpleAes();

            try
            {
                //We want to save the profile

                string Profile = Path.Combine(Application.StartupPath, StringTable.TRADE_MANAGER_CURRENT_PREFIX + TradeManager.ProfileName + StringTable.TRADE_MANAGER_CURRENT_EXTENSION);

                SA.EncryptAndSerialize<TradeManager>(TradeManager, Profile);

                ReturnValue = true;
            }
            catch (Exception ex)
            {
                ReturnValue = false;
                Log.Instance.LogError(ex, StringTable.LOCATION_SAVE_CURRENT_TRADE_MANAGER, string.Empty);
            }

            return ReturnValue;
        }

        /// <summary>
        /// Builds the file name from the delete prefix and extension. A missing file is a silent
        /// no-op, and other failures are logged rather than thrown.
        /// </summary>
        public static void DeleteTradeManager(string ManagerName)
        {
            try
            {
                string sPath = Path.Combine(Application.StartupPath, StringTable.TRADE_MANAGER_DELETE_PREFIX + ManagerName + StringTable.TRADE_MANAGER_DELETE_EXTENSION);

                if (File.Exists(sPath))
                {
                    File.Delete(sPath);
                }
            }
            catch (Exception ex)
            {
                Log.Instance.LogError(ex, StringTable.LOCATION_DELETE_TRADE_MANAGER, string.Empty);
            }
        }
        #endregion
    }
}
