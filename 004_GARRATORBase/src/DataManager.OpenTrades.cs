using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Reflection;
using MetaTraderApi;

namespace GARRATOR.Base
{
    /// <summary>
    /// The parts of the refresh pass that RefreshData and the other partial files call and that
    /// were missing: the open-trade refresh, the closed-trade load, the account change and the
    /// connection status.
    /// </summary>
    public partial class DataManager
    {
        /// <summary>
        /// In testing mode Connect makes no terminal calls.
        /// </summary>
        public bool EnableTesting { get; set; }

        /// <summary>
        /// Brings the open-trade list in line with the terminal: a ticket seen for the first time
        /// joins the list, every listed trade takes the terminal's current figures, and a trade
        /// the terminal no longer lists leaves the list as closed; either change raises the new
        /// open-positions count.
        /// </summary>
        private void RefreshOpenTrades()
        {
            List<int> openTickets = new List<int>();
            int total = GetOrdersTotal(this._MetaTrader);
            for (int position = 0; position < total; position++)
            {
                if (!SelectOrder(this._MetaTrader, position, SelectMode.BY_POS, PoolMode.TRADES))
                    continue;
                int ticket = GetOrderTicket(this._MetaTrader);
                object symbol = GetOrderSymbol(this._MetaTrader);
                openTickets.Add(ticket);
                Trade trade = this.GetTrade(ticket);
                bool isNew = trade == null;
                if (isNew)
                {
                    AddToTradeList(this._ActiveTickets, ticket, symbol, this._Account.AccountCurrency, GetOrderType(this._MetaTrader));
                    AddSymbolSummary(this._SymbolSummaries, symbol, GetOrderOpenPrice(this._MetaTrader));
                    trade = this.GetTrade(ticket);
                }
                this.UpdateTrade(trade, symbol);
                if (isNew)
                {
                    this.AssignManager(trade, GetOrderComment(this._MetaTrader), symbol);
                    if (this._TradeAdded != null)
                        SyncManager.Instance.BeginInvoke(this._TradeAdded, new object[0]);
                    if (this.OpenPositionsCountChanged != null)
                        SyncManager.Instance.BeginInvoke(this.OpenPositionsCountChanged, new object[] { this._ActiveTickets.Count });
                }
                // TradeOpened is raised once per trade, and only for a trade opened in the last
                // minute (not for the trades already open when the session starts).
                if (!GetTradeHasEventRaised(trade))
                {
                    SetTradeHasEventRaised(trade, true);
                    if (GetTradeMinutesOpen(trade) < 1 && this._TradeOpened != null)
                        SyncManager.Instance.BeginInvoke(this._TradeOpened, new object[] { trade });
                }
                this.ApplyDefaultStopLossTakeProfit(trade, symbol);
                ProcessTicketBySymbol(this._TicketsBySymbol, trade);
            }

            if (!((Settings)GetSettings()).Debug_RemoveTrades)
                return;
            foreach (Trade closed in this._ActiveTickets.Where(t => !openTickets.Contains(t.Ticket)).ToList())
            {
                double closePrice = closed.CurrentPrice;
                if (SelectOrder(this._MetaTrader, closed.Ticket, SelectMode.BY_TICKET, PoolMode.HISTORY))
                {
                    closePrice = this._MetaTrader.OrderClosePrice();
                    closed.ClosedDateTime = this._MetaTrader.OrderCloseTime();
                    closed.OrderClosePrice = closePrice;
                }
                this._TicketsBySymbol.RemoveItemByTicket(closed);
                this._SymbolSummaries.Remove(closed.Symbol, closed.OrderOpenPrice);
                this._ActiveTickets.RemoveItemByTicket(closed.Ticket, "the terminal no longer lists it");
                if (this._TradeClosed != null)
                    SyncManager.Instance.BeginInvoke(this._TradeClosed, new object[] { closed });
                if (this.OpenPositionsCountChanged != null)
                    SyncManager.Instance.BeginInvoke(this.OpenPositionsCountChanged, new object[] { this._ActiveTickets.Count });
                this.OnTradeClosed(closed, (Op)(int)closed.Direction, closePrice);
            }
        }

        /// <summary>
        /// Copies the selected order's figures onto its trade.
        /// </summary>
        private void UpdateTrade(Trade trade, object symbol)
        {
            SetTradeCurrency(trade, Globals.GetCurrencyByCurrencyString((string)GetAccountCurrency(this._Account)));
            SetTradeAccountBalance(trade, GetAccountBalance(this._Account));
            SetTradeAccountNumber(trade, GetAccountNumber(this._Account));
            SetTradeBrokerName(trade, GetAccountBrokerName(this._Account));
            SetTradeOrderComment(trade, GetOrderComment(this._MetaTrader));
            // A pending order that filled is from then on the market trade the terminal lists.
            SetTradeDirection(trade, (TradeDirection)(int)GetOrderType(this._MetaTrader));
            SetTradeLotSize(trade, GetOrderLots(this._MetaTrader));
            SetTradeOpenedDateTime(trade, GetOrderOpenTime(this._MetaTrader));
            SetTradeOpenPrice(trade, GetOrderOpenPrice(this._MetaTrader));
            SetTradeCurrentTime(trade, this.ServerTime);
            SetTradeOrderProfit(trade, GetOrderProfit(this._MetaTrader));
            SetTradeMagicNumber(trade, GetOrderMagicNumber(this._MetaTrader));
            SetTradeLastSetDateTime(trade, GetNow());
            SetTradeTickValue(trade, GetMarketInfo(this._MetaTrader, symbol, InfoMode.TICKVALUE));
            SetTradeTickSize(trade, GetMarketInfo(this._MetaTrader, symbol, InfoMode.TICKSIZE));
            SetTradeProfitCalcMode(trade, (enProfitCalcMode)ToInt32(GetMarketInfo(this._MetaTrader, symbol, InfoMode.PROFITCALCMODE)));
            // Digits is the pip multiplier: 10000 where a pip is 0.0001.
            SetTradeDigits(trade, RoundToInt32(1 / Globals.GetPointBySymbol(this._MetaTrader, (string)symbol)));

            // A position is worth its closing price: the bid for a buy, the ask for a sell.
            TradeDirection direction = GetTradeDirection(trade);
            bool sellSide = direction == TradeDirection.Sell || direction == TradeDirection.SellLimit || direction == TradeDirection.SellStop;
            SetTradeCurrentPrice(trade, GetMarketInfo(this._MetaTrader, symbol, sellSide ? InfoMode.ASK : InfoMode.BID));
            if (GetTradeFlashesCount(trade) > 0)
                LogWarning(this.Logger, FormatText("Price jump on {0} ignored: {1} (kept {2})", new object[] { symbol, GetTradeFlashPrice(trade), GetTradeCurrentPrice(trade) }));

            double takeProfit = GetOrderTakeProfit(this._MetaTrader);
            if (takeProfit != GetTradeTakeProfit(trade))
            {
                SetTradeTakeProfit(trade, takeProfit);
                if (this._TradeTakeProfitSet != null)
                    SyncManager.Instance.BeginInvoke(this._TradeTakeProfitSet, new object[] { trade, takeProfit });
            }
            double stopLoss = GetOrderStopLoss(this._MetaTrader);
            if (stopLoss != GetTradeStopLoss(trade))
            {
                SetTradeStopLoss(trade, stopLoss);
                if (this.TradeStopLossSet != null)
                    SyncManager.Instance.BeginInvoke(this.TradeStopLossSet, new object[] { trade, stopLoss });
            }
        }

        /// <summary>
        /// Gives a trade that just joined the list its manager: the one handed over to its ticket
        /// (an order opened with a manager), or to the ticket it was split from (MT4 names that in
        /// the comment of the rest of a partly closed order, "from #1234"), or that trade's own;
        /// otherwise, when the settings ask for it, the default manager profile.
        /// </summary>
        private void AssignManager(Trade trade, object comment, object symbol)
        {
            Settings settings = (Settings)GetSettings();
            if (!settings.Debug_UseTradeManagers)
                return;
            int fromTicket = GetTradeTicket(trade);
            if (comment != null && StartsWith(comment, "from #"))
                fromTicket = ParseInt(ReplaceText(comment, "from #", ""));
            TradeManager manager;
            // The trade monitor closes parts itself: the rest then takes the manager of the trade
            // it was split from, which is still listed at this point.
            if (this.TradeManagerList.TryGetValue(fromTicket, out manager) || (fromTicket != GetTradeTicket(trade) && (manager = this.GetTrade(fromTicket)?.Manager) != null))
            {
                SetTradeManager(trade, manager);
                // Taken: a partial close hands the manager over under the same ticket again.
                this.TradeManagerList.Remove(fromTicket);
                return;
            }
            if (IsTradeManaged(trade) || string.IsNullOrEmpty(settings.DefaultManager))
                return;
            bool useDefault = GetTradeMagicNumber(trade) == 0 ? settings.UseDefaultManagerManualTrades : settings.UseDefaultManagerAutoTrades;
            if (useDefault)
                SetTradeManager(trade, GenerateTradeManager(trade, GetMarketInfo(this._MetaTrader, symbol, InfoMode.MINLOT), settings.DefaultManager));
        }

        /// <summary>
        /// Puts the default stop loss and take profit (pips from the open price, from the
        /// settings) on a market trade that has none, once per trade; ResetDefaultTPSLFlag lets
        /// them be applied again.
        /// </summary>
        private void ApplyDefaultStopLossTakeProfit(Trade trade, object symbol)
        {
            Settings settings = (Settings)GetSettings();
            TradeDirection direction = GetTradeDirection(trade);
            if (!settings.Debug_UseDefualtTPSL || (direction != TradeDirection.Buy && direction != TradeDirection.Sell))
                return;
            double stopLoss = GetTradeStopLoss(trade);
            double takeProfit = GetTradeTakeProfit(trade);
            bool needSL = settings.UseDefaultSL && settings.DefaultSLPips > 0 && stopLoss == 0 && !trade.SLIsSet;
            bool needTP = settings.UseDefaultTP && settings.DefaultTPPips > 0 && takeProfit == 0 && !trade.TPIsSet;
            if (!needSL && !needTP)
                return;
            // The symbol's point is asked of the terminal only when a level is to be set.
            double pip = Globals.GetPointBySymbol(this._MetaTrader, (string)symbol);
            double sign = direction == TradeDirection.Buy ? 1 : -1;
            double openPrice = GetTradeOpenPrice(trade);
            if (needSL)
                stopLoss = openPrice - sign * settings.DefaultSLPips * pip;
            if (needTP)
                takeProfit = openPrice + sign * settings.DefaultTPPips * pip;
            SetUseDefaultTPSLFlag(trade, true);
            if (!ModifyOrder(this._MetaTrader, GetTradeTicket(trade), openPrice, stopLoss, takeProfit, GetNullExpirationDate(), Color.Empty))
                LogMessage(Log.Instance, LogItemType.Error, ConcatPair("Default stop loss and take profit not set: ", GetLastErrorDescription(this._MetaTrader)));
        }

        /// <summary>
        /// Copies the terminal's closed orders into the history table, one SaveClosedTrade call
        /// per order, until it has read them all (it then raises ClosedTradesLoaded); after that
        /// only when the terminal's history grows.
        /// </summary>
        private void ProcessClosedTrades()
        {
            if (this.bClosedTradesLoaded && this._MetaTrader.OrdersHistoryTotal() == this.iHistoryOrdersTotal)
                return;
            int position;
            do
            {
                position = this.iClosedTradesCounter;
                this.SaveClosedTrade();
            }
            while (this.iClosedTradesCounter != position);
            this.bClosedTradesLoaded = this.iClosedTradesCounter >= this.iHistoryOrdersTotal;
        }

        /// <summary>
        /// The terminal logged in to another account: the trades, pairs and figures of the old
        /// one are dropped and its history is read again from the start.
        /// </summary>
        private void OnAccountChanged(int oldAccountNumber, int newAccountNumber)
        {
            Log.Instance.LogMessage(LogItemType.Info, string.Format("Account changed from {0} to {1}", oldAccountNumber, newAccountNumber));
            this._ActiveTickets.Clear();
            this._TicketsBySymbol.Clear();
            this._SymbolSummaries.Reset();
            this._OCOList.Clear();
            this.TradeManagerList.Clear();
            this.iClosedTradesCounter = 0;
            this.bClosedTradesLoaded = false;
        }

        /// <summary>
        /// Reports a connection state change with its message in the log (an empty message
        /// reports nothing).
        /// </summary>
        private void SetConnectionStatus(string message, bool connected)
        {
            if (!string.IsNullOrEmpty(message))
                Log.Instance.LogMessage(connected ? LogItemType.Connected : LogItemType.Disconnected, message);
        }

        private void HandleException(MethodBase method, Exception ex, string location, string additionalMessage)
        {
            Log.Instance.LogError(ex, method.DeclaringType.Name + "." + method.Name + location, additionalMessage);
        }
    }
}
