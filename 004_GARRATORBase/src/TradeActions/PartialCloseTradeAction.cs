/*
 * Closes part of an open MetaTrader trade as a single trade action, retrying the close up to the
 * retry count from Settings. The constructor captures the trade, the account, the requested volume
 * and four take-profit flags. ExecuteSpecific refreshes rates and sends OrderClose at the bid for
 * buys or the ask for sells, collecting broker errors across failed attempts. If no attempt
 * succeeds, it logs those errors and stops. On success it hands the trade's manager to the
 * DataManager, then logs a trade event for each take-profit flag that is set and marks that level
 * executed on the trade's TradeManager.
 */
using System.Collections.Generic;
using MetaTraderApi;
using Microsoft.VisualBasic;

namespace GARRATOR.Base.TradeActions
{
    public class PartialCloseTradeAction : TradeAction
    {
        private Trade _trade;
        private MetaTraderAccount _account;
        /// <summary>
        /// The volume the caller asks to close. It may exceed what the trade still holds, in which
        /// case ExecuteSpecific closes the trade's current LotSize instead.
        /// </summary>
        private double _requestedLotSize;
        /// <summary>
        /// The take-profit levels this close stands for. Any combination may be set, and after a
        /// successful close each set flag is logged and marked on the manager. With none set, only
        /// a plain info line is logged.
        /// </summary>
        private bool _isTakeProfit1;
        private bool _isTakeProfit2;
        private bool _isTakeProfit3;
        private bool _isTakeProfit4 = false;

        public PartialCloseTradeAction(MetaTrader metaTrader, Trade trade, MetaTraderAccount account, double lotSize, bool isTakeProfit1, bool isTakeProfit2, bool isTakeProfit3, bool isTakeProfit4) : base(metaTrader)
        {
            _trade = trade;
            _account = account;
            _requestedLotSize = lotSize;
            _isTakeProfit1 = isTakeProfit1;
            _isTakeProfit2 = isTakeProfit2;
            _isTakeProfit3 = isTakeProfit3;
            _isTakeProfit4 = isTakeProfit4;
        }

        /// <summary>
        /// Exposes the trade passed to the constructor, so callers can see which trade this action
        /// targets.
        /// </summary>
        public Trade Trade
        {
            get { return _trade; }
        }

        protected override void ExecuteSpecific()
        {
            // --------------------------------------------------
            // Declaration
            // --------------------------------------------------
            int error;
            string message;
            int attempt;
            bool closed;
            DataManager dataManager;

            // --------------------------------------------------
            // Initialization
            // --------------------------------------------------
            List<MT4Error> errors;

            bool succeeded;
            succeeded = false;
            errors = new List<MT4Error>();
            error = 0;
            message = string.Empty;

            if (_trade != null)
            {
                // Retry until the trade is closed or the retry limit as set in the Settings is reached.
                for(
                    attempt = 0;
                    !(succeeded | attempt == ((Settings) Settings.Instance).RetryCount);
                    attempt += 1
                )
                {
                    // Reset on each attempt, so a direction that is neither Buy nor Sell leaves it
                    // false and counts as a failed attempt. The loop runs while not succeeded and
                    // attempt differs from RetryCount: a RetryCount of 3 allows attempts 0, 1 and
                    // 2, and a RetryCount of 0 runs no attempt at all.
                    closed = false;
                    _metaTrader.RefreshRates(); // Update market data so that SL/TP are valid and prices are up to date.

                    // NOTE: Hack added to adhere to limitation of broker that the requested volume cannot be greater than the current lotsize.
                    if (_trade.LotSize < _requestedLotSize)
                    {
                        // Example: requesting 0.5 lots on a trade holding 0.3 sends 0.3, closing
                        // the remainder. Buys close at the current bid.
                        if (_trade.Direction == TradeDirection.Buy)
                        {
                            _metaTrader.MarketInfo(_trade.Symbol, MetaTraderApi.InfoMode.BID);
                            closed = _metaTrader.OrderClose(_trade.Ticket, _trade.LotSize, _metaTrader.MarketInfo(_trade.Symbol, MetaTraderApi.InfoMode.BID), ((Settings) Settings.Instance).Slippage);
                        }
                        else if (_trade.Direction == TradeDirection.Sell)
                        {
                            // Sells close at the current ask, read inside the OrderClose call
                            // after the rate refresh above.
                            _metaTrader.MarketInfo(_trade.Symbol, MetaTraderApi.InfoMode.ASK);
                            closed = _metaTrader.OrderClose(_trade.Ticket, _trade.LotSize, _metaTrader.MarketInfo(_trade.Symbol, MetaTraderApi.InfoMode.ASK), ((Settings) Settings.Instance).Slippage);
                        }
                    }
                    else
                    {
                        // The requested volume fits within the trade, so exactly that amount is
                        // sent; for example, 0.2 of a 0.5 lot trade.
                        if (_trade.Direction == TradeDirection.Buy)
                        {
                            _metaTrader.MarketInfo(_trade.Symbol, MetaTraderApi.InfoMode.BID);
                            closed = _metaTrader.OrderClose(_trade.Ticket, _requestedLotSize, _metaTrader.MarketInfo(_trade.Symbol, MetaTraderApi.InfoMode.BID), ((Settings) Settings.Instance).Slippage);
                        }
                        else if (_trade.Direction == TradeDirection.Sell)
                        {
                            _metaTrader.MarketInfo(_trade.Symbol, MetaTraderApi.InfoMode.ASK);
                            closed = _metaTrader.OrderClose(_trade.Ticket, _requestedLotSize, _metaTrader.MarketInfo(_trade.Symbol, MetaTraderApi.InfoMode.ASK), ((Settings) Settings.Instance).Slippage);
                        }
                    }

                    // Only codes that Globals.IsError counts as errors are collected for the log. The
                    // attempt is counted either way.
                    if (closed == false) // Is there an error?
                    {
                        // Read right after the failed OrderClose, so the code belongs to this
                        // attempt.
                        error = _metaTrader.GetLastError();
                        if (Globals.IsError(error))
                        {
                            errors.Add(new MT4Error(error, _trade.Ticket));
                        }
                    }
                    else
                    {
                        // Ends the loop at its next condition check, so no further close is sent.
                        succeeded = true;
                    }
                }
            }

            // Reached when every attempt failed or none ran. The broker error log gets the ticket
            // and all errors gathered above, and the return means no take-profit level is marked.
            if (!succeeded)
            {
                Log.Instance.LogBrokerError(_trade.Ticket, errors, message, "ReattemptTradeManagementAction.Execute", "OrderClose");
                return;
            }

            // Only a trade that has a manager is handed over. The handover is keyed by ticket and
            // is skipped when RootManager returns no DataManager.
            if (_trade.Manager != null)
            {
                dataManager = (DataManager) RootManager.Instance.DataManager;
                if (dataManager != null)
                {
                    dataManager.HandoverTradeManager(_trade.Ticket, (TradeManager) _trade.Manager);
                }
            }

            // A close with no take-profit flag is a plain partial close. It writes one info line
            // and returns, leaving the manager's TP flags untouched.
            if (!_isTakeProfit1 && !_isTakeProfit2 && !_isTakeProfit3 && !_isTakeProfit4)
            {
                Log.Instance.LogMessage(LogItemType.Info, "PartialCloseTradeAction succeeded. Part of the trade closed. Ticket: " + _trade.Ticket + ", Volume: " + _trade.LotSize + ", Requested volume: " + _requestedLotSize);
                return;
            }

            // The flags are checked independently, so if several are set, each one logs its own
            // trade event and message and sets its own flag on the manager. The trade event
            // carries the account's broker, number, type and currency along with the trade's pips.
            if (_isTakeProfit1)
            {
                Log.Instance.LogTradeEvent("PartialCloseTradeAction.TP1", _account.BrokerName, _account.AccountNumber, _account.AccountType, _account.AccountCurrency, _trade.Pips, _trade);
                Log.Instance.LogMessage(LogItemType.Info, "PartialCloseTradeAction TP1 succeeded. Part of the trade closed. Ticket: " + _trade.Ticket + ", Volume: " + _trade.LotSize + ", Requested volume: " + _requestedLotSize + ", Ask: " + _trade.CurrentPrice + ", Pips: " + _trade.decPips);
                ((TradeManager) _trade.Manager).TP1Executed = true;
            }

            // Same steps as TP1, recorded under the TP2 event name and flag.
            if (_isTakeProfit2)
            {
                Log.Instance.LogTradeEvent("PartialCloseTradeAction.TP2", _account.BrokerName, _account.AccountNumber, _account.AccountType, _account.AccountCurrency, _trade.Pips, _trade);
                Log.Instance.LogMessage(LogItemType.Info, "PartialCloseTradeAction TP2 succeeded. Part of the trade closed. Ticket: " + _trade.Ticket + ", Volume: " + _trade.LotSize + ", Requested volume: " + _requestedLotSize + ", Ask: " + _trade.CurrentPrice + ", Pips: " + _trade.decPips);
                ((TradeManager) _trade.Manager).TP2Executed = true;
            }

            // Same steps as TP1, recorded under the TP3 event name and flag.
            if (_isTakeProfit3)
            {
                Log.Instance.LogTradeEvent("PartialCloseTradeAction.TP3", _account.BrokerName, _account.AccountNumber, _account.AccountType, _account.AccountCurrency, _trade.Pips, _trade);
                Log.Instance.LogMessage(LogItemType.Info, "PartialCloseTradeAction TP3 succeeded. Part of the trade closed. Ticket: " + _trade.Ticket + ", Volume: " + _trade.LotSize + ", Requested volume: " + _requestedLotSize + ", Ask: " + _trade.CurrentPrice + ", Pips: " + _trade.decPips);
                ((TradeManager) _trade.Manager).TP3Executed = true;
            }

            // Last level checked. Same steps as TP1, recorded under the TP4 event name and flag,
            // after which the method ends.
            if (_isTakeProfit4)
            {
                Log.Instance.LogTradeEvent("PartialCloseTradeAction.TP4", _account.BrokerName, _account.AccountNumber, _account.AccountType, _account.AccountCurrency, _trade.Pips, _trade);
                Log.Instance.LogMessage(LogItemType.Info, "PartialCloseTradeAction TP4 succeeded. Part of the trade closed. Ticket: " + _trade.Ticket + ", Volume: " + _trade.LotSize + ", Requested volume: " + _requestedLotSize + ", Ask: " + _trade.CurrentPrice + ", Pips: " + _trade.decPips);
                ((TradeManager) _trade.Manager).TP4Executed = true;
            }
        }
    }
}
