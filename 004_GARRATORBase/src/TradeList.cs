/*
 * Holds the application's trade list as a bindable collection. Add builds a Trade from a ticket,
 * maps the order type to a direction, attaches a saved manager profile when one exists on disk,
 * then looks for an opposite pending order on the same symbol and raises PossibleOCO with both
 * trades. RemoveItemByTicket drops a trade and reports the reason through Log. Find calls on the
 * list are answered by ticket number, whatever property is passed.
 */
namespace GARRATOR.Base
{
    #region Using Directives

    using System;
    using System.IO;
    using System.Linq;
    using System.Runtime.CompilerServices;
    using System.Web.Services;
    using System.ComponentModel;

    using MetaTraderApi;

    #endregion
    [LicenseProvider(typeof(Runtime.LicenseProvider))]
    public class TradeList : MirroredBindingList<Trade>
    {
        #region Delegate Declarations

        public delegate void ErrorOccurredEventHandler(string Location, Exception Ex, string AddittionalInfo);

        public delegate void LogEventHandler(LogItemType LogType, string Message);

        #endregion

        #region Events

		public event Action<string, Trade, Trade> PossibleOCO; //newTrade, possible OCO trade

        public event ErrorOccurredEventHandler ErrorOccurred;

        public event LogEventHandler Log;

        #endregion
        [MethodImpl(MethodImplOptions.NoInlining)]
        public TradeList()
        {
            // LicenseManager.Validate throws a LicenseException when no valid license is granted,
            // so construction fails before the list is configured.
            System.ComponentModel.LicenseManager.Validate(typeof(TradeList));
            // Bound views may add or remove rows but not edit them in place.
            this.AllowEdit = false;
            this.AllowNew = true;
            this.AllowRemove = true;
            this.RaiseListChangedEvents = true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Add(int ticketNumber, string baseCurrency, string symbol, Op orderType)
        {
            var trade = new Trade(ticketNumber, baseCurrency);

            // Ticket 12345 resolves to StartupPath\TradeManager\12345Manager.xml; with no such
            // file the trade keeps whatever Manager the Trade constructor gives it.
            var profileCompleteName = Path.Combine(System.Windows.Forms.Application.StartupPath, "TradeManager", $"{ticketNumber}Manager.xml");
            if (File.Exists(profileCompleteName))
            {
                var profile = (TradeManager)Globals.LoadTradeManagerProfile(profileCompleteName);
                trade.Manager = profile;
            }

            // Op values other than these six leave Direction at the Trade's default.
            if (orderType == Op.BUY)
            {
                trade.Direction = TradeDirection.Buy;
            }
            else if (orderType == Op.SELL)
            {
                trade.Direction = TradeDirection.Sell;
            }
            else if (orderType == Op.BUYSTOP)
            {
                trade.Direction = TradeDirection.BuyStop;
            }
            else if (orderType == Op.SELLSTOP)
            {
                trade.Direction = TradeDirection.SellStop;
            }
            else if (orderType == Op.SELLLIMIT)
            {
                trade.Direction = TradeDirection.SellLimit;
            }
            else if (orderType == Op.BUYLIMIT)
            {
                trade.Direction = TradeDirection.BuyLimit;
            }

            trade.Symbol = symbol;

            // The trade is added before the search, but the search looks only for the opposite
            // direction, so the new trade can never match itself.
            base.Add(trade);

            // Market orders (BUY, SELL) always yield null here, so only pending orders can raise
            // PossibleOCO.
            Trade oco = this.GetPOCOTrade(symbol, orderType);

            if (oco != null)
            {
				// The null check skips the call when nothing is subscribed.
				if (PossibleOCO != null)
                {
				PossibleOCO(symbol, trade, oco);
                }
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void RemoveItemByTicket(int ticketNumber, string message)
        {
            // SingleOrDefault throws InvalidOperationException if two trades share this ticket; a
            // ticket not in the list is ignored silently.
            var i = this.SingleOrDefault(t => t.Ticket == ticketNumber);
            if (i == null)
            {
                return;
            }

            this.Remove(i);

            // Logging happens only after a successful removal and only when a listener is
            // attached.
            if (this.Log != null)
            {
                // Log
                this.Log(LogItemType.Info, "Trade removed from the trade list, ticket " + ticketNumber + ", because " + message);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool HasTrade(string symbol, Op orderType)
        {
            // Pairs each pending type with its opposite on the same symbol: buy limit with sell
            // limit, buy stop with sell stop.
            if (orderType == Op.BUYLIMIT)
            {
                return this.Any(t => t.Symbol == symbol && t.Direction == TradeDirection.SellLimit);
            }
            if (orderType == Op.SELLLIMIT)
            {
                return this.Any(t => t.Symbol == symbol && t.Direction == TradeDirection.BuyLimit);
            }
            if (orderType == Op.BUYSTOP)
            {
                return this.Any(t => t.Symbol == symbol && t.Direction == TradeDirection.SellStop);
            }
            if (orderType == Op.SELLSTOP)
            {
                return this.Any(t => t.Symbol == symbol && t.Direction == TradeDirection.BuyStop);
            }
            return false;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        private Trade GetPOCOTrade(string symbol, Op orderType)
        {
            // Same pairing as HasTrade but returns the first matching trade in list order, or null
            // for market orders and when nothing matches.
            if (orderType == Op.BUYLIMIT)
            {
                return this.FirstOrDefault(t => t.Symbol == symbol && t.Direction == TradeDirection.SellLimit);
            }
            if (orderType == Op.SELLLIMIT)
            {
                return this.FirstOrDefault(t => t.Symbol == symbol && t.Direction == TradeDirection.BuyLimit);
            }
            if (orderType == Op.BUYSTOP)
            {
                return this.FirstOrDefault(t => t.Symbol == symbol && t.Direction == TradeDirection.SellStop);
            }
            if (orderType == Op.SELLSTOP)
            {
                return this.FirstOrDefault(t => t.Symbol == symbol && t.Direction == TradeDirection.BuyStop);
            }

            return null;
        }

        /// <summary>
        /// Returning true lets callers use Find on this list, which is answered by FindCore.
        /// </summary>
        protected override bool SupportsSearchingCore
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return true;
            }
        }

        protected override bool SupportsChangeNotificationCore { [MethodImpl(MethodImplOptions.NoInlining)] get { return true; } }

        /// <summary>
        /// Ignores prop and compares key against each ticket as an int, returning the first index
        /// or -1; a key of "42" matches ticket 42, while a non-numeric key makes Convert.ToInt32
        /// throw.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override int FindCore(PropertyDescriptor prop, object key)
        {
            for (var i = 0; i < this.Count; i++)
            {
                if (Convert.ToInt32(this.Items[i].Ticket) == Convert.ToInt32(key))
                {
                    return i;
                }
            }

            return -1;
        }

    }

}
