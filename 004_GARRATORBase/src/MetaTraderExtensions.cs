using System;
using MetaTraderApi;

namespace GARRATOR.Base
{
    /// <summary>
    /// Terminal calls that DataManager makes in the form of an older terminal interface and that
    /// MetaTrader offers under no name: built here from MetaTrader's own members.
    /// </summary>
    internal static class MetaTraderExtensions
    {
        /// <summary>
        /// The price an order of this type opens at: buys (market, limit and stop) at the ask,
        /// sells at the bid.
        /// </summary>
        internal static InfoMode GetOpenPriceMode(this MetaTrader terminal, Op orderType)
        {
            switch (orderType)
            {
                case Op.BUY:
                case Op.BUYLIMIT:
                case Op.BUYSTOP:
                    return InfoMode.ASK;
                default:
                    return InfoMode.BID;
            }
        }

        /// <summary>
        /// A price rounded to the symbol's digits, so prices read from different sources compare
        /// equal when the terminal would show them equal.
        /// </summary>
        internal static double StringToPrice(this MetaTrader terminal, string symbol, double price)
        {
            return Math.Round(price, Convert.ToInt32(terminal.MarketInfo(symbol, InfoMode.DIGITS)));
        }

        /// <summary>
        /// The older interface switched the terminal's news feed on here. The expert advisor that
        /// MetaTrader talks to takes no such request, so there is nothing to send.
        /// </summary>
        internal static void EnableNews(this MetaTrader terminal, int enable)
        {
        }

        /// <summary>
        /// The older interface started a timer in the terminal here. The expert advisor that
        /// MetaTrader talks to answers each request as it comes and takes no timer request, so
        /// there is nothing to send; DataManager's own polling sets the pace.
        /// </summary>
        internal static void StartTimer(this MetaTrader terminal, int interval)
        {
        }
    }
}
