using System;
using System.Linq;
using System.Threading;
using System.Collections.Generic;
using MetaTraderApi;
using GARRATOR.Base.TradeActions;

namespace GARRATOR.Base {
    /// <summary>
    /// This class is the main interface into the GARRATOR account,
    /// including the MetaTrader 4 connection.
    /// </summary>
    public partial class DataManager {
        #region Methods
        /// <summary>
        /// This method forces a disconnect from the MetaTrader 4 server.
        /// </summary>
        public void Disconnect() {
            System.Threading.Thread DisconnectThread;

            DisconnectThread = new System.Threading.Thread(this.DisconnectThreadRun);
            // The disconnect runs off the caller's thread so a slow Logoff does not block it.
            // Because it is a foreground thread, the process waits for it to finish before
            // exiting.
            DisconnectThread.Priority = System.Threading.ThreadPriority.BelowNormal;
            DisconnectThread.IsBackground = false;
            DisconnectThread.Start();
        } // Disconnect

        /// <summary>
        /// This method fires the MT4ConnectionStatusChanged event.
        /// </summary>
        private void OnMT4ConnectionStatusChanged(enConnectionStatus Status) {
            double ThisAccountEquity, ThisFreeMargin;
            enConnectionStatus EventStatus;

            EventStatus = Status;
            switch (EventStatus) {
                case enConnectionStatus.NotConnected:
                    if (this.MT4ConnectionStatusChanged != null)
                        SyncManager.Instance.BeginInvoke(this.MT4ConnectionStatusChanged, new object[] { enConnectionStatus.NotConnected });
                    break;

                case enConnectionStatus.Connected:
                    ThisAccountEquity = 0.0;
                    ThisFreeMargin = 0.0;
                    // Both values are read here, on the calling thread, before the interface
                    // callbacks are queued.
                    ThisAccountEquity = this._MetaTrader.AccountEquity();
                    ThisFreeMargin = this._MetaTrader.AccountFreeMargin();
                    if (this.MT4ConnectionStatusChanged != null)
                        SyncManager.Instance.BeginInvoke(this.MT4ConnectionStatusChanged, new object[] { enConnectionStatus.Connected });
                    if (this.EquityChanged != null)
                        SyncManager.Instance.BeginInvoke(this.EquityChanged, new object[] { ThisAccountEquity, ThisFreeMargin });
                    if (this._FreeMarginChanged != null)
                        SyncManager.Instance.BeginInvoke(this._FreeMarginChanged, new object[] { ThisFreeMargin });
                    break;
            } // switch
        } // OnMT4ConnectionStatusChanged

        /// <summary>
        /// Log off from the trade server.
        /// </summary>
        private void OnMT4Logoff(int ServerHandle, int Status) {
            Log.Instance.LogMessage(LogItemType.Info, string.Format(ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(18632), ServerHandle, Status));
            // The trade collection is synced before the second list is cleared, so the sync still
            // runs against the pre-logoff state.
            this._ActiveTickets.CommitMirrorChanges();
            this._SymbolSummaries.List.Clear();
        } // OnMT4Logoff

        /// <summary>
        /// Closes the other trade of every order-cancels-order pair
        /// that holds the closed trade.
        /// </summary>
        private void OnTradeClosed(Trade ClosedTrade, MetaTraderApi.Op Operation, double ClosePrice) {
            OrderCancelsOrder RemoveOrderCancelsOrder;
            bool Found;

            Log.Instance.LogMessage(LogItemType.Info, string.Format(ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(18712), ClosedTrade.Ticket, ClosePrice));
            RemoveOrderCancelsOrder = new OrderCancelsOrder();
            Found = false;
            // The loop only enqueues close actions. The pair is removed after the loop, because
            // removing it inside the foreach would invalidate the enumerator. Only the last
            // matching pair is removed, even if several match.
            foreach (OrderCancelsOrder ThisOrderCancelsOrder in this._OCOList) {
                // The match is by reference, so the closed trade must be the same Trade instance
                // that was stored in the pair. An equal ticket on a different object does not
                // match.
                if (object.ReferenceEquals(ThisOrderCancelsOrder.Order1Trade, ClosedTrade)) {
                    TradeActionsManager.Instance.Enqueue(new CloseTradeAction(this._MetaTrader, ThisOrderCancelsOrder.Order2Trade));
                    RemoveOrderCancelsOrder = ThisOrderCancelsOrder;
                    Found = true;
                } // if
                if (object.ReferenceEquals(ThisOrderCancelsOrder.Order2Trade, ClosedTrade)) {
                    TradeActionsManager.Instance.Enqueue(new CloseTradeAction(this._MetaTrader, ThisOrderCancelsOrder.Order1Trade));
                    RemoveOrderCancelsOrder = ThisOrderCancelsOrder;
                    Found = true;
                } // if
            } // foreach
            if (Found)
                this._OCOList.Remove(RemoveOrderCancelsOrder);
        } // OnTradeClosed

        /// <summary>
        /// Queues an OpenTradeAction for the given order.
        /// </summary>
        /// <param name="Order"></param>
        public void OpenOrder(Order Order) {
            OpenTradeAction Action;

            Action = new OpenTradeAction(this._MetaTrader, Order);
            Action.Completed += new TradeActionCompletedEventHandler(this.OpenTradeAction_SignalCompleted);
            TradeActionsManager.Instance.Enqueue(Action);
        } // OpenOrder

        /// <summary>
        /// This method handles the completion of the execution of an
        /// OpenTradeAction.
        /// </summary>
        /// <param name="Action"></param>
        /// <param name="ErrorInfo"></param>
        private void OpenTradeAction_SignalCompleted(TradeAction Action, System.Exception ErrorInfo) {
            Order SendOrder;
            int MT4TradeTicket;
            Trade ThisTrade;
            OrderCancelsOrder ThisOrderCancelsOrder;
            bool Success;
            int CurrentRetries;

            SendOrder = ((OpenTradeAction)Action).Order;
            MT4TradeTicket = ((OpenTradeAction)Action).Ticket;
            // Returns null when no trade has this ticket. Then nothing below runs: no signal
            // report, no pairing, and no stop-loss or take-profit.
            ThisTrade = this.GetTrade(MT4TradeTicket);
            // The action completes in the same pass, before the next refresh lists the new order.
            if (ThisTrade == null && MT4TradeTicket > 0)
            {
                lock (this._MetaTrader)
                    this.RefreshOpenTrades();
                ThisTrade = this.GetTrade(MT4TradeTicket);
            }
            if (ThisTrade == null)
                return;
            if ((SendOrder.P2PSignalID > 0) && (this._SignalTradeFollowed != null))
                SyncManager.Instance.BeginInvoke(this._SignalTradeFollowed, new object[] { SendOrder.P2PSignalID, this._MetaTrader.AccountNumber(), this._MetaTrader.AccountName(), MT4TradeTicket, SendOrder.OpenPrice });
            // The pair is registered only after the new trade is found. If the ticket is not yet
            // in the trade collection, the method returns earlier and no pair is recorded.
            if (SendOrder.OCOTrade != null) {
                ThisOrderCancelsOrder = new OrderCancelsOrder();
                ThisOrderCancelsOrder.Order1Trade = ThisTrade;
                ThisOrderCancelsOrder.Order2Trade = SendOrder.OCOTrade;
                ThisOrderCancelsOrder.Symbol = SendOrder.Symbol;
                this._OCOList.Add(ThisOrderCancelsOrder);
            } // if
            // Pip-based levels are queued as separate actions measured from the open price. They
            // run independently of the absolute SL/TP prices handled below.
            if (SendOrder.DesiredSLPips > 0)
                TradeActionsManager.Instance.Enqueue(new StopLossTradeAction(this._MetaTrader, ThisTrade, StopLossPipType.FromOrderOpenPrice, SendOrder.DesiredSLPips, 0.0));
            if (SendOrder.DesiredTPPips > 0)
                TradeActionsManager.Instance.Enqueue(new TakeProfitTradeAction(this._MetaTrader, ThisTrade, TakeProfitPipType.FromOrderOpenPrice, SendOrder.DesiredTPPips, 0.0));

            // Only one of three branches runs: stop-loss only, take-profit only, or both. When
            // neither price is above zero, no modify is sent. Zero means "not set" for either
            // price.
            if ((SendOrder.SLPrice > 0.0) && (SendOrder.TPPrice == 0.0)) {
                Success = false;
                CurrentRetries = 0;
                // At most 30 attempts, with MT4OperationFailWaitTimeMS between failures. For
                // example, a 500 ms wait gives up after about 29 waits, or 14.5 seconds. This
                // blocks the thread that raised the completion event for that long.
                while (CurrentRetries < 30) {
                    CurrentRetries += 1;
                    // The order must be selected first, because OrderOpenPrice and OrderTakeProfit
                    // read from the selected order. If the select fails, Success stays false and
                    // the loop waits and retries. The select and its reads hold the lock of the
                    // refresh pass, which reads the terminal's one selected order too.
                    lock (this._MetaTrader)
                    if (this._MetaTrader.OrderSelect(MT4TradeTicket, MetaTraderApi.SelectMode.BY_TICKET)) {
                        if (this._OrderSelected != null)
                            SyncManager.Instance.BeginInvoke(this._OrderSelected, new object[] { MT4TradeTicket, this._MetaTrader.OrderType(), ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(18840) });
                        // The take-profit currently on the order is passed back unchanged, so only
                        // the stop-loss moves.
                        Success = this._MetaTrader.OrderModify(SendOrder.Ticket, this._MetaTrader.OrderOpenPrice(), SendOrder.SLPrice, this._MetaTrader.OrderTakeProfit(), Globals.NULL_EXPIRATION_DATE());
                    } // if
                    if (Success)
                        break;
                    // The loop stops early when the last error is 1, instead of retrying that
                    // code.
                    if (this._MetaTrader.GetLastError() == 1)
                        break;
                    System.Threading.Thread.Sleep(Settings.Instance.MT4OperationFailWaitTimeMS);
                } // while
            }
            else if ((SendOrder.SLPrice == 0.0) && (SendOrder.TPPrice > 0.0)) {
                Success = false;
                CurrentRetries = 0;
                while (CurrentRetries < 30) {
                    CurrentRetries += 1;
                    lock (this._MetaTrader)
                    if (this._MetaTrader.OrderSelect(MT4TradeTicket, MetaTraderApi.SelectMode.BY_TICKET)) {
                        if (this._OrderSelected != null)
                            SyncManager.Instance.BeginInvoke(this._OrderSelected, new object[] { MT4TradeTicket, this._MetaTrader.OrderType(), ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(18904) });
                        // The stop-loss currently on the order is passed back unchanged, so only
                        // the take-profit moves.
                        Success = this._MetaTrader.OrderModify(SendOrder.Ticket, this._MetaTrader.OrderOpenPrice(), this._MetaTrader.OrderStopLoss(), SendOrder.TPPrice, Globals.NULL_EXPIRATION_DATE());
                    } // if
                    if (Success)
                        break;
                    if (this._MetaTrader.GetLastError() == 1)
                        break;
                    System.Threading.Thread.Sleep(Settings.Instance.MT4OperationFailWaitTimeMS);
                } // while
            }
            else if ((SendOrder.SLPrice > 0.0) && (SendOrder.TPPrice > 0.0)) {
                Success = false;
                CurrentRetries = 0;
                while (CurrentRetries < 30) {
                    CurrentRetries += 1;
                    // No status message is sent to the user interface in this branch, unlike the
                    // two single-level branches.
                    lock (this._MetaTrader)
                    if (this._MetaTrader.OrderSelect(MT4TradeTicket, MetaTraderApi.SelectMode.BY_TICKET))
                        Success = this._MetaTrader.OrderModify(SendOrder.Ticket, this._MetaTrader.OrderOpenPrice(), SendOrder.SLPrice, SendOrder.TPPrice, Globals.NULL_EXPIRATION_DATE());
                    if (Success)
                        break;
                    if (this._MetaTrader.GetLastError() == 1)
                        break;
                    System.Threading.Thread.Sleep(Settings.Instance.MT4OperationFailWaitTimeMS);
                } // while
            } // if
        } // OpenTradeAction_SignalCompleted

        /// <summary>
        /// Finds the associated trade.
        /// </summary>
        /// <param name="i_Trade"></param>
        /// <returns></returns>
        private Trade GetTrade(int i_Trade) {
            // SingleOrDefault throws if more than one trade has the same ticket, so tickets are
            // expected to be unique in the collection.
            return System.Linq.Enumerable.SingleOrDefault<Trade>((System.Collections.Generic.IEnumerable<Trade>)this._ActiveTickets, ThisTrade => ThisTrade.Ticket == i_Trade);
        } // GetTrade

        private void DisconnectThreadRun() {
            try {
                // Any exception from releasing the link (state 0) is swallowed, so State is always reset to None, even
                // if the release fails.
                this._MetaTrader.SetMT4State(0);
            }
            catch {
            } // try
            this.State = MT4State.None;
        } // DisconnectThreadRun
        #endregion // Methods
    } // DataManager
}
