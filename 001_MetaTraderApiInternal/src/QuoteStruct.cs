using System;

namespace MetaTraderApi.Internal
{
    /// <summary>
    /// Bid and ask of one symbol, passed by value from the terminal to the client.
    /// </summary>
    [Serializable]
    public struct QuoteStruct
    {
        public double Bid;
        public double Ask;
    }
}
