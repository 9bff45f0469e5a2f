/*
 * Declares the int-backed enums that the groups cast to int before calling ServerMethods, so each
 * member's explicit number is what the server receives. The numbers are set by hand and are not
 * always contiguous or zero-based, so default(T) or a loop over a range may give unnamed values.
 */
using MetaTraderApi.Internal;

// ReSharper disable InconsistentNaming
// ReSharper disable CheckNamespace
namespace MetaTraderApi
{
    public enum AdxMode : int
    {
        MAIN = 0,
        PLUSDI = 1,
        MINUSDI = 2
    }

    public enum AppliedPrice : int
    {
        CLOSE = 0,
        OPEN = 1,
        HIGH = 2,
        LOW = 3,
        MEDIAN = 4,
        TYPICAL = 5,
        WEIGHTED = 6
    }

    /// <summary>
    /// Numbering starts at 1 and skips 3, 4 and 6 to 8, so 0 and those gaps are not members.
    /// </summary>
    public enum InfoMode : int
    {
        LOW = 1,
        HIGH = 2,
        TIME = 5,
        BID = 9,
        ASK = 10,
        POINT = 11,
        DIGITS = 12,
        SPREAD = 13,
        STOPLEVEL = 14,
        LOTSIZE = 15,
        TICKVALUE = 16,
        TICKSIZE = 17,
        SWAPLONG = 18,
        SWAPSHORT = 19,
        STARTING = 20,
        EXPIRATION = 21,
        TRADEALLOWED = 22,
        MINLOT = 23,
        LOTSTEP = 24,
        MAXLOT = 25,
        SWAPTYPE = 26,
        PROFITCALCMODE = 27,
        MARGINCALCMODE = 28,
        MARGININIT = 29,
        MARGINMAINTENANCE = 30,
        MARGINHEDGED = 31,
        MARGINREQUIRED = 32,
        FREEZELEVEL = 33
    }

    public enum MaMethod : int
    {
        SMA = 0,
        EMA = 1,
        SMMA = 2,
        LWMA = 3
    }

    public enum MainSignal : int
    {
        MAIN = 0,
        SIGNAL = 1
    }

    public enum Op : int
    {
        BUY = 0,
        SELL = 1,
        BUYLIMIT = 2,
        SELLLIMIT = 3,
        BUYSTOP = 4,
        SELLSTOP = 5
    }

    public enum PoolMode : int
    {
        TRADES = 0,
        HISTORY = 1
    }

    public enum SelectMode : int
    {
        BY_POS = 0,
        BY_TICKET = 1
    }

    /// <summary>
    /// Open, high, low and close are numbered differently from AppliedPrice: LOW is 1 here and 3
    /// there.
    /// </summary>
    public enum SeriesMode : int
    {
        OPEN = 0,
        LOW = 1,
        HIGH = 2,
        CLOSE = 3,
        VOLUME = 4,
        TIME = 5
    }

    /// <summary>
    /// Each number is the period in minutes, e.g. H4 = 4 × 60 = 240 and W1 = 7 × 1440 = 10080.
    /// </summary>
    public enum Timeframe : int
    {
        M1 = 1,
        M5 = 5,
        M15 = 15,
        M30 = 30,
        H1 = 60,
        H4 = 240,
        D1 = 1440,
        W1 = 10080,
        MN1 = 43200,
        Chart = 0
    }

    /// <summary>
    /// No member is 0, so an unset UpperLower sends 0.
    /// </summary>
    public enum UpperLower : int
    {
        UPPER = 1,
        LOWER = 2
    }
}
