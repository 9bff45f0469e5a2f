/*
 * Small static helpers for DataManager that take loosely typed object arguments, cast each one to
 * the terminal wrapper (MetaTrader), the stored account record (MetaTraderAccount), a Trade, a
 * collection or a logger, and make a single call or property access on it. Most data comes in
 * pairs: a terminal getter reads a live value, and an account or trade setter stores it on the
 * record, so copying terminal data into a record means a get call followed by a set call. The
 * terminal's per-order readers (ticket, symbol, type, lots, prices, comment) follow the MQL4
 * model, where they describe the order picked by the last successful SelectOrder. No helper checks
 * its arguments: an object of the wrong runtime type makes the cast throw InvalidCastException,
 * and a null target throws NullReferenceException on the member access. NoInlining keeps each
 * helper as its own call frame.
 */
namespace GARRATOR.Base
{
  using MetaTraderApi;
  using Microsoft.VisualBasic;
  using GARRATOR.Base.TradeActions;
  using System;
  using System.Collections;
  using System.Collections.ObjectModel;
  using System.Drawing;
  using System.Runtime.CompilerServices;

  public partial class DataManager
  {
    /// <summary>
    /// Returns the chart symbol as object, and callers cast it back to string, as GetBarTime does
    /// with its symbol argument.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetChartSymbol(object terminal)
    {
      return ((MetaTrader) terminal).Symbol();
    }

    /// <summary>
    /// Shift counts bars back from the newest, as in MQL4: 0 is the bar still forming and 1 is the
    /// last closed bar. The result is that bar's open time.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static DateTime GetBarTime(object terminal, object symbol, Timeframe timeframe, int shift)
    {
      return ((MetaTrader) terminal).iTime((string) symbol, timeframe, shift);
    }

    /// <summary>
    /// DateTime equality compares ticks only and ignores Kind, so a Local and a Utc value with the
    /// same ticks count as equal here.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool DatesDiffer(DateTime first, DateTime second)
    {
      return (first != second);
    }

    /// <summary>
    /// Reads the number stored on the account record. GetTerminalAccountNumber asks the live
    /// terminal instead, so the two can differ until SetAccountNumber copies the live value over.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static int GetAccountNumber(object account)
    {
      return ((MetaTraderAccount) account).AccountNumber;
    }

    /// <summary>
    /// Returns the shared singleton typed as object, so callers must cast it back before they can
    /// use its members.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetSettings()
    {
      return Settings.Instance;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetSyncManager()
    {
      return SyncManager.Instance;
    }

    /// <summary>
    /// The stored balance can lag the live value from GetTerminalBalance until SetAccountBalance
    /// overwrites it. Profit, margin, free margin and equity below follow the same read, store and
    /// read-back pattern.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetAccountBalance(object account)
    {
      return ((MetaTraderAccount) account).Balance;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetTerminalBalance(object terminal)
    {
      return ((MetaTrader) terminal).AccountBalance();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetAccountBalance(object account, double value)
    {
      ((MetaTraderAccount) account).Balance = value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetAccountProfit(object account)
    {
      return ((MetaTraderAccount) account).Profit;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetTerminalProfit(object terminal)
    {
      return ((MetaTrader) terminal).AccountProfit();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetAccountProfit(object account, double value)
    {
      ((MetaTraderAccount) account).Profit = value;
    }

    /// <summary>
    /// Returns the FloatingAccountPercent property boxed as object. The double field
    /// dblFloatingAccountPercent is read separately by GetFloatingAccountPercentValue, and the two
    /// members are not tied together in this code.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetFloatingAccountPercent(object account)
    {
      return ((MetaTraderAccount) account).FloatingAccountPercent;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetAccountMargin(object account)
    {
      return ((MetaTraderAccount) account).Margin;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetTerminalMargin(object terminal)
    {
      return ((MetaTrader) terminal).AccountMargin();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetAccountMargin(object account, double value)
    {
      ((MetaTraderAccount) account).Margin = value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetAccountFreeMargin(object account)
    {
      return ((MetaTraderAccount) account).FreeMargin;
    }

    /// <summary>
    /// The live free margin from the terminal. Storing it with SetAccountFreeMargin is the only way
    /// it reaches the account record in these helpers.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetTerminalFreeMargin(object terminal)
    {
      return ((MetaTrader) terminal).AccountFreeMargin();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetAccountFreeMargin(object account, double value)
    {
      ((MetaTraderAccount) account).FreeMargin = value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetAccountEquity(object account)
    {
      return ((MetaTraderAccount) account).Equity;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetTerminalEquity(object terminal)
    {
      return ((MetaTrader) terminal).AccountEquity();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetAccountEquity(object account, double value)
    {
      ((MetaTraderAccount) account).Equity = value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static int GetTerminalAccountNumber(object terminal)
    {
      return ((MetaTrader) terminal).AccountNumber();
    }

    /// <summary>
    /// The argument must really be a Collection&lt;Trade&gt;, and any other collection type fails
    /// the cast even if it holds trades. An empty collection gives 0.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static int GetTradeCount(object trades)
    {
      return ((Collection<Trade>) trades).Count;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetAccountNumber(object account, int value)
    {
      ((MetaTraderAccount) account).AccountNumber = value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetAccountBrokerName(object account)
    {
      return ((MetaTraderAccount) account).BrokerName;
    }

    /// <summary>
    /// The live broker company name, returned as object, and SetAccountBrokerName takes it back as
    /// string.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetTerminalCompany(object terminal)
    {
      return ((MetaTrader) terminal).AccountCompany();
    }

    /// <summary>
    /// A null value is stored as null. A non-string value throws InvalidCastException instead of
    /// being converted to text.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetAccountBrokerName(object account, object value)
    {
      ((MetaTraderAccount) account).BrokerName = (string) value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetAccountName(object account)
    {
      return ((MetaTraderAccount) account).AccountName;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetTerminalAccountName(object terminal)
    {
      return ((MetaTrader) terminal).AccountName();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetAccountName(object account, object value)
    {
      ((MetaTraderAccount) account).AccountName = (string) value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetAccountCurrency(object account)
    {
      return ((MetaTraderAccount) account).AccountCurrency;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetTerminalCurrency(object terminal)
    {
      return ((MetaTrader) terminal).AccountCurrency();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetAccountCurrency(object account, object value)
    {
      ((MetaTraderAccount) account).AccountCurrency = (string) value;
    }

    /// <summary>
    /// Asks the live terminal, not the stored account record, whether the connected account is a
    /// demo account.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool IsDemoAccount(object terminal)
    {
      return ((MetaTrader) terminal).IsDemo();
    }

    /// <summary>
    /// Stores the type as text. Nothing here converts the bool from IsDemoAccount, so a caller has
    /// to turn it into a string first.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetAccountType(object account, object value)
    {
      ((MetaTraderAccount) account).AccountType = (string) value;
    }

    /// <summary>
    /// Reads the double field directly. Compare GetFloatingAccountPercent, which returns the
    /// property as object.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetFloatingAccountPercentValue(object account)
    {
      return ((MetaTraderAccount) account).dblFloatingAccountPercent;
    }

    /// <summary>
    /// Local clock time with Kind Local. Subtracting a Utc value from it gives a result off by the
    /// UTC offset, because DateTime arithmetic ignores Kind.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static DateTime GetNow()
    {
      return DateTime.Now;
    }

    /// <summary>
    /// The count is negative when end is earlier than start. For example, start 10:30 and end 10:00
    /// in DateInterval.Minute gives -30.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static long DateDifference(DateInterval interval, DateTime start, DateTime end, FirstDayOfWeek dayOfWeek, FirstWeekOfYear weekOfYear)
    {
      // DateDiff counts whole elapsed seconds, minutes, hours and days (23:59 to 00:01 on the next
      // day is 0 in DateInterval.Day), but calendar weeks, months, quarters and years crossed. The
      // dayOfWeek and weekOfYear arguments only matter for week-based intervals.
      return DateAndTime.DateDiff(interval, start, end, dayOfWeek, weekOfYear);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetTradeSymbol(object trade)
    {
      return ((Trade) trade).Symbol;
    }

    /// <summary>
    /// Every property comes back as a double, including whole-number ones, so ToInt32 or
    /// RoundToInt32 is needed to get an int.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetMarketInfo(object terminal, object symbol, InfoMode mode)
    {
      return ((MetaTrader) terminal).MarketInfo((string) symbol, mode);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetTradeLotSize(object trade)
    {
      return ((Trade) trade).LotSize;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetTradeActionsManager()
    {
      return TradeActionsManager.Instance;
    }

    /// <summary>
    /// Passes the action to the shared queue and returns Enqueue's bool unchanged. The object must
    /// be a TradeAction or the cast throws.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool EnqueueTradeAction(object manager, object action)
    {
      return ((TradeActionsManager) manager).Enqueue((TradeAction) action);
    }

    /// <summary>
    /// With DisposeObject, this lets a loop run over any IEnumerator: call MoveNext until it
    /// returns false, then dispose. An enumerator that does not implement IDisposable makes
    /// DisposeObject throw InvalidCastException.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool MoveNext(object enumerator)
    {
      return ((IEnumerator) enumerator).MoveNext();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void DisposeObject(object disposable)
    {
      ((IDisposable) disposable).Dispose();
    }

    /// <summary>
    /// Counts the terminal's current orders. When selecting by position, valid indexes for
    /// SelectOrder run from 0 to this value minus 1.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static int GetOrdersTotal(object terminal)
    {
      return ((MetaTrader) terminal).OrdersTotal();
    }

    /// <summary>
    /// Returns false when no order matches the index or ticket. The per-order readers below are
    /// only meaningful after this returns true.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool SelectOrder(object terminal, int index, SelectMode selectMode, PoolMode poolMode)
    {
      return ((MetaTrader) terminal).OrderSelect(index, selectMode, poolMode);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static int GetOrderTicket(object terminal)
    {
      return ((MetaTrader) terminal).OrderTicket();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetOrderSymbol(object terminal)
    {
      return ((MetaTrader) terminal).OrderSymbol();
    }

    /// <summary>
    /// Null entries in the string array count as empty strings, so {"EUR", null, "USD"} gives
    /// "EURUSD". A null array throws ArgumentNullException.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object ConcatStrings(object values)
    {
      return string.Concat((string[]) values);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static Op GetOrderType(object terminal)
    {
      return ((MetaTrader) terminal).OrderType();
    }

    /// <summary>
    /// The parameters take symbol before baseCurrency, but TradeList.Add receives baseCurrency
    /// before symbol. Swapping the arguments at a call site would store the two values in each
    /// other's places.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void AddToTradeList(object list, int ticketNumber, object symbol, object baseCurrency, Op orderType)
    {
      ((TradeList) list).Add(ticketNumber, (string) baseCurrency, (string) symbol, orderType);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetOrderOpenPrice(object terminal)
    {
      return ((MetaTrader) terminal).OrderOpenPrice();
    }

    /// <summary>
    /// Forwards the symbol and open price to the summary collection. Any merging of repeated
    /// symbols is up to that collection's Add.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void AddSymbolSummary(object summaries, object symbol, double OpenPrice)
    {
      ((SymbolSummaryCollection) summaries).Add((string) symbol, OpenPrice);
    }

    /// <summary>
    /// The comment of the currently selected order. It can be checked with StartsWith, stripped
    /// with ReplaceText and turned into a number with ParseInt.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetOrderComment(object terminal)
    {
      return ((MetaTrader) terminal).OrderComment();
    }

    /// <summary>
    /// Uses culture-sensitive comparison, the default for String.StartsWith(string). A null prefix
    /// throws ArgumentNullException.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool StartsWith(object text, object prefix)
    {
      return ((string) text).StartsWith((string) prefix);
    }

    /// <summary>
    /// Replaces every occurrence by ordinal match. For example, "#123" with "#" replaced by ""
    /// gives "123". A null newValue removes the matches, and an empty oldValue throws
    /// ArgumentException.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object ReplaceText(object text, object oldValue, object newValue)
    {
      return ((string) text).Replace((string) oldValue, (string) newValue);
    }

    /// <summary>
    /// A null string gives 0. Text that is not a whole number, such as "12a", throws
    /// FormatException, and a value beyond the int range throws OverflowException.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static int ParseInt(object text)
    {
      return Convert.ToInt32((string) text);
    }

    /// <summary>
    /// Attaches the manager object to the trade. Passing null stores null, and any other type fails
    /// the cast.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeManager(object trade, object manager)
    {
      ((Trade) trade).Manager = (TradeManager) manager;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static int GetTradeTicket(object trade)
    {
      return ((Trade) trade).Ticket;
    }

    /// <summary>
    /// Each non-null element is converted with ToString and nulls count as empty, so {"Ticket ",
    /// 42} gives "Ticket 42".
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object ConcatObjects(object values)
    {
      return string.Concat((object[]) values);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeCurrency(object trade, enAccountCurrency value)
    {
      ((Trade) trade).Currency = value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static TradeDirection GetTradeDirection(object trade)
    {
      return ((Trade) trade).Direction;
    }

    /// <summary>
    /// Null gives 0. Doubles are rounded to the nearest even integer, so 2.5 gives 2 and 3.5 gives
    /// 4, and strings are parsed as numbers.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static int ToInt32(object value)
    {
      return Convert.ToInt32(value);
    }

    /// <summary>
    /// Clearing the flag marks the trade's stop and target as not yet set, so the default stop
    /// loss and take profit are applied to it again.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetUseDefaultTPSLFlag(object trade, bool value)
    {
      ((Trade) trade).SLIsSet = value;
      ((Trade) trade).TPIsSet = value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeDirection(object trade, TradeDirection value)
    {
      ((Trade) trade).Direction = value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeAccountBalance(object trade, double value)
    {
      ((Trade) trade).AccountBalance = value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeAccountNumber(object trade, int value)
    {
      ((Trade) trade).AccountNumber = value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeBrokerName(object trade, object value)
    {
      ((Trade) trade).BrokerName = (string) value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeSymbol(object trade, object value)
    {
      ((Trade) trade).Symbol = (string) value;
    }

    /// <summary>
    /// log4net renders the message object itself, so a non-string message is accepted without a
    /// cast. LogWarning below works the same way.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void LogError(object logger, object message)
    {
      ((log4net.ILog) logger).Error(message);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void LogWarning(object logger, object message)
    {
      ((log4net.ILog) logger).Warn(message);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeOrderComment(object trade, object value)
    {
      ((Trade) trade).OrderComment = (string) value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetOrderLots(object terminal)
    {
      return ((MetaTrader) terminal).OrderLots();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeLotSize(object trade, double value)
    {
      ((Trade) trade).LotSize = value;
    }

    /// <summary>
    /// The open time comes from the terminal, not from the local clock that GetNow reads.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static DateTime GetOrderOpenTime(object terminal)
    {
      return ((MetaTrader) terminal).OrderOpenTime();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeOpenedDateTime(object trade, DateTime value)
    {
      ((Trade) trade).OpenedDateTime = value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeOpenPrice(object trade, double value)
    {
      ((Trade) trade).OrderOpenPrice = value;
    }

    /// <summary>
    /// Unlike the log4net helpers, this one casts the message to string, so a non-string message
    /// throws InvalidCastException.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void LogMessage(object log, LogItemType type, object message)
    {
      ((Log) log).LogMessage(type, (string) message);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeCurrentTime(object trade, DateTime value)
    {
      ((Trade) trade).CurrentTime = value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeTickValue(object trade, double value)
    {
      ((Trade) trade).TickValue = value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeTickSize(object trade, double value)
    {
      ((Trade) trade).TickSize = value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetOrderProfit(object terminal)
    {
      return ((MetaTrader) terminal).OrderProfit();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeOrderProfit(object trade, double value)
    {
      ((Trade) trade).OrderProfit = value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static int GetOrderMagicNumber(object terminal)
    {
      return ((MetaTrader) terminal).OrderMagicNumber();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeMagicNumber(object trade, int value)
    {
      ((Trade) trade).MagicNumber = value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeLastSetDateTime(object trade, DateTime value)
    {
      ((Trade) trade).LastSetDateTime = value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeProfitCalcMode(object trade, enProfitCalcMode value)
    {
      ((Trade) trade).ProfitCalcMode = value;
    }

    /// <summary>
    /// For example, Power(10, -5) gives 0.00001, which turns a digit count like the one stored by
    /// SetTradeDigits into a price step.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double Power(double number, double exponent)
    {
      return Math.Pow(number, exponent);
    }

    /// <summary>
    /// Rounds to the nearest even integer on a tie: 2.5 gives 2, 3.5 gives 4 and 2.6 gives 3. NaN
    /// or a value outside the int range throws OverflowException.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static int RoundToInt32(double value)
    {
      return Convert.ToInt32(value);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeDigits(object trade, int value)
    {
      ((Trade) trade).Digits = value;
    }

    /// <summary>
    /// Returns true when both arguments are null and false when only one is null. Otherwise it
    /// calls first.Equals(second), so a boxed int 1 and a boxed double 1.0 are not equal.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool ObjectsEqual(object first, object second)
    {
      return object.Equals(first, second);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeCurrentPrice(object trade, double value)
    {
      ((Trade) trade).CurrentPrice = value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static int GetTradeFlashesCount(object trade)
    {
      return ((Trade) trade).FlashesCount;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetTradeCurrentPrice(object trade)
    {
      return ((Trade) trade).CurrentPrice;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetTradeFlashPrice(object trade)
    {
      return ((Trade) trade).FlashPrice;
    }

    /// <summary>
    /// A placeholder beyond the array, such as {1} with one argument, throws FormatException. For
    /// example, "{0} lots on {1}" with {0.1, "EURUSD"} gives "0.1 lots on EURUSD", with a
    /// culture-dependent decimal separator.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object FormatText(object format, object args)
    {
      return string.Format((string) format, (object[]) args);
    }

    /// <summary>
    /// Hands the trade to the per-symbol list collection. What processing means is decided entirely
    /// by TicketBySymbolListCollection.Process.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void ProcessTicketBySymbol(object lists, object trade)
    {
      ((TicketBySymbolListCollection) lists).Process((Trade) trade);
    }

    /// <summary>
    /// The selected order's live take profit. GetTradeTakeProfit reads the copy stored on the
    /// Trade, which only changes through SetTradeTakeProfit.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetOrderTakeProfit(object terminal)
    {
      return ((MetaTrader) terminal).OrderTakeProfit();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetTradeTakeProfit(object trade)
    {
      return ((Trade) trade).OrderTakeProfit;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeTakeProfit(object trade, double value)
    {
      ((Trade) trade).OrderTakeProfit = value;
    }

    /// <summary>
    /// The selected order's live stop loss. The stored copy read by GetTradeStopLoss changes only
    /// through SetTradeStopLoss.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetOrderStopLoss(object terminal)
    {
      return ((MetaTrader) terminal).OrderStopLoss();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetTradeStopLoss(object trade)
    {
      return ((Trade) trade).OrderStopLoss;
    }

    /// <summary>
    /// Only changes the stored value. The order on the terminal keeps its stop until ModifyOrder
    /// sends the new levels.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeStopLoss(object trade, double value)
    {
      ((Trade) trade).OrderStopLoss = value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static int GetTradePips(object trade)
    {
      return ((Trade) trade).Pips;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double GetTradeOpenPrice(object trade)
    {
      return ((Trade) trade).OrderOpenPrice;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static DateTime GetNullExpirationDate()
    {
      return Globals.NULL_EXPIRATION_DATE();
    }

    /// <summary>
    /// Sends the new price, stop, target, expiration and arrow color for the ticket, and returns
    /// the terminal's success flag.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool ModifyOrder(object terminal, int ticket, double price, double stopLoss, double takeProfit, DateTime expiration, Color arrowColor)
    {
      return ((MetaTrader) terminal).OrderModify(ticket, price, stopLoss, takeProfit, expiration, arrowColor);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object ConcatPair(object first, object second)
    {
      return string.Concat(first, second);
    }

    /// <summary>
    /// Describes the terminal's most recent error, so it should be read straight after a failed
    /// call such as ModifyOrder, before another terminal call replaces that error.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetLastErrorDescription(object terminal)
    {
      return ((MetaTrader) terminal).GetLastErrorDescription();
    }

    /// <summary>
    /// Read and written through SetTradeHasEventRaised, so a caller can check the flag before
    /// acting and set it afterwards.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool GetTradeHasEventRaised(object trade)
    {
      return ((Trade) trade).HasEventRaised;
    }

    /// <summary>
    /// Returns the trade's stored minutes-open count as a long, without recalculating it here.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static long GetTradeMinutesOpen(object trade)
    {
      return ((Trade) trade).MinutesOpen;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTradeHasEventRaised(object trade, bool value)
    {
      ((Trade) trade).HasEventRaised = value;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static int GetTradeMagicNumber(object trade)
    {
      return ((Trade) trade).MagicNumber;
    }

    /// <summary>
    /// The trade's own IsManaged value, returned without change.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool IsTradeManaged(object trade)
    {
      return ((Trade) trade).IsManaged;
    }

    /// <summary>
    /// Returns the result of Trade.GenerateManager as object. It can be attached with
    /// SetTradeManager, which casts it back to TradeManager.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GenerateTradeManager(object trade, double MinLot, object symbol)
    {
      return ((Trade) trade).GenerateManager(MinLot, (string) symbol);
    }
  }
}
