/*
 * Sets the stop-loss and take-profit of an existing MetaTrader order. The constructor only stores
 * the trade, the pip mode for each level and the raw values. The ExecuteSpecific override turns
 * them into absolute prices from the symbol's point size and current bid or ask, then calls
 * OrderModify in a bounded retry loop. Broker error codes from the failed attempts are collected
 * and logged together. If no attempt succeeds, an exception is thrown.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using MetaTraderApi;
using System.Threading;

namespace GARRATOR.Base.TradeActions
{
    public class StopLossTakeProfitTradeAction : TradeAction
    {
        /// <summary>
        /// State captured at construction and read only by ExecuteSpecific. _stopLoss and
        /// _takeProfit are distances counted in point-corrected steps. The two price fields are
        /// absolute levels, used only in DirectPrice mode.
        /// </summary>
        Trade _trade;
        StopLossPipType _stopLossType;
        TakeProfitPipType _takeProfitType;
        int _stopLoss;
        int _takeProfit;
        double _stopLossPrice;
        double _takeProfitPrice;

        /// <summary>
        /// No validation happens here. Values are used exactly as given when the action executes.
        /// </summary>
        public StopLossTakeProfitTradeAction(MetaTrader metaTrader, Trade trade, StopLossPipType stopLossType, int stopLoss, double stopLossPrice, TakeProfitPipType takeProfitType, int takeProfit, double takeProfitPrice) : base(metaTrader)
        {
            _trade = trade;
            _stopLossType = stopLossType;
            _stopLoss = stopLoss;
            _stopLossPrice = stopLossPrice;
            _takeProfitType = takeProfitType;
            _takeProfit = takeProfit;
            _takeProfitPrice = takeProfitPrice;
        }

        /// <summary>
        /// Exposes the trade being modified, so callers can tell which ticket the action targets.
        /// </summary>
        public Trade Trade
        {
            get { return _trade; }
        }
        /// <summary>
        /// Builds sl and tp for the trade's direction, then tries to apply them with the order's
        /// open price kept unchanged.
        /// </summary>
        protected override void ExecuteSpecific()
        {
            // sl and tp stay at 0.0 when the chosen pip type has no branch for the trade's
            // direction, or when the direction matches none of the six cases. That 0.0 is passed
            // to OrderModify as is.
            double sl = 0.0, tp = 0.0;
            double pointCorrection = 0.0;
            bool result = false;
            int cnt = 0;

            var mt4ErrorList = new List<MT4Error>();
            var nfi = new NumberFormatInfo();

            if (_trade != null)
            {
                Log.Instance.LogMessage(LogItemType.Info, Resources.Resources.IDS_TradeAction_Executed + _trade.Ticket.ToString());

                nfi.NumberDecimalDigits = Convert.ToInt32(_metaTrader.MarketInfo(_trade.Symbol, InfoMode.DIGITS));

                // Distances are scaled so that one unit means ten points on 5- and 3-digit quotes.
                // For example, with POINT 0.00001 the step is 0.0001, so a stop-loss of 30 on a
                // Buy opened at 1.2000 with FromOrderOpenPrice gives 1.2000 - 30 * 0.0001 =
                // 1.1970. Any other point size is used unscaled.
                if (_metaTrader.MarketInfo(_trade.Symbol, InfoMode.POINT) == 0.00001)
                    pointCorrection = 0.0001;
                else if (_metaTrader.MarketInfo(_trade.Symbol, InfoMode.POINT) == 0.001)
                    pointCorrection = 0.01;
                else
                    pointCorrection = _metaTrader.MarketInfo(_trade.Symbol, InfoMode.POINT);

                // The three buy-side directions share one rule. The stop-loss goes below the
                // reference price and the take-profit above the open price. FromCurrentPrice
                // measures from the ask.
                if (_trade.Direction == TradeDirection.BuyStop)
                {
                    if (_stopLossType == StopLossPipType.DirectPrice) sl = _stopLossPrice;
                    else if (_stopLossType == StopLossPipType.FromCurrentPrice) 
                        sl = _metaTrader.MarketInfo(_trade.Symbol, InfoMode.ASK) - _stopLoss * pointCorrection;
                    else if (_stopLossType == StopLossPipType.FromOrderOpenPrice) 
                        sl = _trade.OrderOpenPrice - _stopLoss * pointCorrection;

                    // Take-profit supports only DirectPrice and FromOrderOpenPrice. Any other type
                    // leaves tp at 0.0.
                    if (_takeProfitType == TakeProfitPipType.DirectPrice) tp = _takeProfitPrice;
                    else if (_takeProfitType == TakeProfitPipType.FromOrderOpenPrice) 
                        tp = _trade.OrderOpenPrice + _takeProfit * pointCorrection;
                }
                else if (_trade.Direction == TradeDirection.BuyLimit)
                {
                    if (_stopLossType == StopLossPipType.DirectPrice) sl = _stopLossPrice;
                    else if (_stopLossType == StopLossPipType.FromCurrentPrice) 
                        sl = _metaTrader.MarketInfo(_trade.Symbol, InfoMode.ASK) - _stopLoss * pointCorrection;
                    else if (_stopLossType == StopLossPipType.FromOrderOpenPrice) 
                        sl = _trade.OrderOpenPrice - _stopLoss * pointCorrection;

                    if (_takeProfitType == TakeProfitPipType.DirectPrice) tp = _takeProfitPrice;
                    else if (_takeProfitType == TakeProfitPipType.FromOrderOpenPrice) 
                        tp = _trade.OrderOpenPrice + _takeProfit * pointCorrection;
                }
                else if (_trade.Direction == TradeDirection.Buy)
                {
                    if (_stopLossType == StopLossPipType.DirectPrice) sl = _stopLossPrice;
                    else if (_stopLossType == StopLossPipType.FromCurrentPrice)
                        sl = _metaTrader.MarketInfo(_trade.Symbol, InfoMode.ASK) - _stopLoss * pointCorrection;
                    else if (_stopLossType == StopLossPipType.FromOrderOpenPrice) 
                        sl = _trade.OrderOpenPrice - _stopLoss * pointCorrection;

                    if (_takeProfitType == TakeProfitPipType.DirectPrice) tp = _takeProfitPrice;
                    else if (_takeProfitType == TakeProfitPipType.FromOrderOpenPrice) 
                        tp = _trade.OrderOpenPrice + _takeProfit * pointCorrection;
                }
                else if (_trade.Direction == TradeDirection.Sell)
                {
                    // The three sell-side directions mirror the buy side: the stop-loss goes above
                    // and the take-profit below. FromCurrentPrice measures from the bid. For
                    // example, a bid of 1.2050 and a stop-loss of 20 on a 5-digit symbol give
                    // 1.2050 + 20 * 0.0001 = 1.2070.
                    if (_stopLossType == StopLossPipType.DirectPrice) sl = _stopLossPrice;
                    else if (_stopLossType == StopLossPipType.FromCurrentPrice)
                        sl = _metaTrader.MarketInfo(_trade.Symbol, InfoMode.BID) + _stopLoss * pointCorrection;
                    else if (_stopLossType == StopLossPipType.FromOrderOpenPrice) 
                        sl = _trade.OrderOpenPrice + _stopLoss * pointCorrection;

                    if (_takeProfitType == TakeProfitPipType.DirectPrice) tp = _takeProfitPrice;
                    else if (_takeProfitType == TakeProfitPipType.FromOrderOpenPrice) 
                        tp = _trade.OrderOpenPrice - _takeProfit * pointCorrection;
                }
                else if (_trade.Direction == TradeDirection.SellLimit)
                {
                    if (_stopLossType == StopLossPipType.DirectPrice) sl = _stopLossPrice;
                    else if (_stopLossType == StopLossPipType.FromCurrentPrice)
                        sl = _metaTrader.MarketInfo(_trade.Symbol, InfoMode.BID) + _stopLoss * pointCorrection;
                    else if (_stopLossType == StopLossPipType.FromOrderOpenPrice) 
                        sl = _trade.OrderOpenPrice + _stopLoss * pointCorrection;

                    if (_takeProfitType == TakeProfitPipType.DirectPrice) tp = _takeProfitPrice;
                    else if (_takeProfitType == TakeProfitPipType.FromOrderOpenPrice) 
                        tp = _trade.OrderOpenPrice - _takeProfit * pointCorrection;
                }
                else if (_trade.Direction == TradeDirection.SellStop)
                {
                    if (_stopLossType == StopLossPipType.DirectPrice) sl = _stopLossPrice;
                    else if (_stopLossType == StopLossPipType.FromCurrentPrice) 
                        sl = _metaTrader.MarketInfo(_trade.Symbol, InfoMode.BID) + _stopLoss * pointCorrection;
                    else if (_stopLossType == StopLossPipType.FromOrderOpenPrice) 
                        sl = _trade.OrderOpenPrice + _stopLoss * pointCorrection;

                    if (_takeProfitType == TakeProfitPipType.DirectPrice) tp = _takeProfitPrice;
                    else if (_takeProfitType == TakeProfitPipType.FromOrderOpenPrice) 
                        tp = _trade.OrderOpenPrice - _takeProfit * pointCorrection;
                }

                // Makes at most RetryCount attempts. A RetryCount of zero or below makes no
                // attempt, so result stays false and the failure path runs.
                while (!result && cnt < Settings.Instance.RetryCount)
                {
                    cnt++;

                    result = _metaTrader.OrderModify(_trade.Ticket, _trade.OrderOpenPrice, sl, tp, Globals.NULL_EXPIRATION_DATE());
                    if (result)
                        break;

                    // The error code is read right after the failed call, so it belongs to this
                    // attempt.
                    int lastErr = _metaTrader.GetLastError();
                    // Error code 1 is counted as success, which stops the retries and skips the
                    // failure path.
                    if (lastErr == 1)
                    {
                        result = true;
                        break;
                    }

                    // Only codes accepted by Globals.IsError are kept for the log. A failure with
                    // another code is retried but leaves no entry.
                    if (Globals.IsError(lastErr))
                        mt4ErrorList.Add(new MT4Error(lastErr, _trade.Ticket));

                    // The wait also runs after the last failed attempt, before the loop exits.
                    System.Threading.Thread.Sleep(Settings.Instance.MT4OperationFailWaitTimeMS);
                }
            }

            // After all attempts fail, every collected error is logged against the ticket. The
            // exception is then thrown, so the caller sees the failure.
            if (!result)
            {
                Log.Instance.LogBrokerError(_trade.Ticket, mt4ErrorList, Resources.Resources.IDS_Error_OrderModifyFailed, Resources.Resources.IDS_Message_ContactSupportCenter, Resources.Resources.IDS_Formatting_OrderModified);
                throw new Exception("Stop loss and take profit modification failed");
            }
        }
    }
}
