/*
 * Each attempt refreshes rates and then checks the trade's direction. For a Buy or Sell whose stop
 * loss is unset or still on the losing side of the open price, it calls OrderModify with the open
 * price as both price and stop loss, leaving take profit unchanged. A stop loss already at or past
 * the open price counts as success without any call. The Trade object is not re-read between
 * attempts, so every pass takes the same branch.
 */
using System.Collections.Generic;
using MetaTraderApi;

namespace GARRATOR.Base.TradeActions
{
    /// <summary>
    /// Moves an open trade's stop loss to its open price, retrying up to
    /// Settings.Instance.RetryCount times; when no attempt succeeds, the collected errors are
    /// logged and the action fails.
    /// </summary>
    public class BreakEvenTradeAction : TradeAction
    {
        private Trade _Trade;

        public BreakEvenTradeAction(MetaTraderApi.MetaTrader metaTrader, Trade trade) : base(metaTrader)
        {
            _Trade = trade;
        }

        public Trade Trade
        {
            get { return _Trade; }
        }

        protected override void ExecuteSpecific()
        {
            List<MT4Error> errors = null;
            bool cancelled = false;
            int offsetAttempt= 0;
            bool success = false;
            int lastError;

            errors = new List<MT4Error>();

            // A null trade returns quietly: nothing is logged and no exception is thrown.
            if(Trade == null)
                return;

            // The loop makes at most RetryCount attempts. With RetryCount of zero or less, no
            // attempt is made, success stays false, and an empty error list is logged before the
            // throw.
            while(!(cancelled | offsetAttempt >= Settings.Instance.RetryCount))
            {
                _metaTrader.RefreshRates();

                if(Trade.Direction == TradeDirection.Buy)
                {
                    // Zero means no stop loss is set, and a stop below the open price means the
                    // buy is not yet protected at break even.
                    if(Trade.OrderStopLoss == 0 | Trade.OrderStopLoss < Trade.OrderOpenPrice)
                    {
                        success = _metaTrader.OrderModify(
                            Trade.Ticket,
                            Trade.OrderOpenPrice,
                            Trade.OrderOpenPrice,
                            Trade.OrderTakeProfit,
                            Globals.NULL_EXPIRATION_DATE(),
                            System.Drawing.Color.Green);

                        if(!success)
                        {
                            lastError = _metaTrader.GetLastError();

                            // Last error 1 is treated as success and ends the loop instead of
                            // retrying.
                            if(lastError == 1)
                            {
                                success = true;
                                break;
                            }
                            else if(Globals.IsError(lastError))
                            {
                                // Only codes for which Globals.IsError returns true are collected.
                                // Other failures still use up an attempt but leave no entry in the
                                // log.
                                MT4Error error = new MT4Error(lastError, Trade.Ticket);
                                errors.Add(error);
                            }
                        }
                    }
                    else
                    {
                        success = true;
                        break;
                    }
                }
                else if(Trade.Direction == TradeDirection.Sell)
                {
                    // For a sell the check is mirrored: a stop above the open price is still on
                    // the losing side.
                    if(Trade.OrderStopLoss == 0 | Trade.OrderStopLoss > Trade.OrderOpenPrice)
                    {
                        success = _metaTrader.OrderModify(
                            Trade.Ticket,
                            Trade.OrderOpenPrice,
                            Trade.OrderOpenPrice,
                            Trade.OrderTakeProfit,
                            Globals.NULL_EXPIRATION_DATE(),
                            System.Drawing.Color.Green);

                        if(!success)
                        {
                            lastError = _metaTrader.GetLastError();

                            if(lastError == 1)
                            {
                                success = true;
                                break;
                            }
                            else if(Globals.IsError(lastError))
                            {
                                MT4Error error = new MT4Error(lastError, Trade.Ticket);
                                errors.Add(error);
                            }
                        }
                    }
                    else
                    {
                        success = true;
                        break;
                    }
                }
                else
                {
                    // Any other direction, such as a pending order, adds error 6002 on every pass
                    // and can never succeed, so it always ends in the throw. With RetryCount 3,
                    // the log receives three 6002 entries.
                    MT4Error error = new MT4Error(6002, Trade.Ticket);
                    errors.Add(error);
                }

                offsetAttempt++;
            }

            if(success)
                return;

            // The collected errors are logged against the ticket first, and the failure then
            // reaches the caller only as a plain Exception.
            Log.Instance.LogBrokerError(Trade.Ticket, errors, "", "", "");
            throw new System.Exception("Break even failed");
        }
    }
}
