// ReSharper disable CheckNamespace
namespace MetaTraderApi
{
    /// <summary>
    /// Bid and ask of a symbol as read by MetaTrader.GetQuote.
    /// </summary>
    public class Quote
    {
        public readonly double Bid;
        public readonly double Ask;

        public Quote(double bid, double ask)
        {
            Bid = bid;
            Ask = ask;
        }
    }
}
