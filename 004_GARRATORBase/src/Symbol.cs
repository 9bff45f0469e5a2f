using System;
using MetaTraderApi;

namespace GARRATOR.Base
{
    /// <summary>
    /// A currency pair as the program reads it: its two currencies and, when read from a terminal,
    /// its break-even distance, pip value and tick value at that moment.
    /// </summary>
    [Serializable]
    public class Symbol
    {
        public Symbol(string name)
        {
            this.Name = name;
        }

        /// <summary>
        /// Reads the symbol's values from the terminal: the spread in points is the distance a new
        /// trade must move to break even; the pip value is the tick value per pip for one lot.
        /// </summary>
        public Symbol(MetaTrader terminal, string name) : this(name)
        {
            this.BreakEvenPoints = terminal.MarketInfo(name, InfoMode.SPREAD);
            this.TickValue = terminal.MarketInfo(name, InfoMode.TICKVALUE);
            double tickSize = terminal.MarketInfo(name, InfoMode.TICKSIZE);
            this.PipValue = tickSize == 0 ? 0 : this.TickValue * Globals.GetPointBySymbol(terminal, name) / tickSize;
        }

        public string Name { get; private set; }

        public double BreakEvenPoints { get; private set; }

        public double PipValue { get; private set; }

        public double TickValue { get; private set; }

        /// <summary>The first currency of the pair (EUR in EURUSD).</summary>
        public string FxBaseName
        {
            get { return this.Name.Substring(0, 3); }
        }

        /// <summary>The second currency of the pair (USD in EURUSD).</summary>
        public string FxQuoteName
        {
            get { return this.Name.Substring(3, 3); }
        }

        /// <summary>A cross is a pair without the US dollar.</summary>
        public bool IsCrossCurrency
        {
            get { return this.FxBaseName != "USD" && this.FxQuoteName != "USD"; }
        }
    }
}
