/*
 * Sets the take-profit level of one trade, either to a given price or to a pip distance from the
 * trade's open price or stop loss. It then asks MetaTrader to modify the order, retrying when that
 * fails. The open price and stop loss are sent back unchanged. Throwing after the final failure
 * lets the base class record the action as unsuccessful.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using Microsoft.VisualBasic;

namespace GARRATOR.Base.TradeActions
{
    public class TakeProfitTradeAction : TradeAction
    {
        private Trade _trade;
        private TakeProfitPipType _takeProfitPipType;
        private int _takeProfitPips;
        private double _takeProfitPrice;

        public TakeProfitTradeAction(MetaTraderApi.MetaTrader metaTrader, Trade trade, TakeProfitPipType takeProfitPipType, int takeProfitPips, double takeProfitPrice) : base(metaTrader)
        {
            _trade = trade;
            _takeProfitPipType = takeProfitPipType;
            _takeProfitPips = takeProfitPips;
            _takeProfitPrice = takeProfitPrice;
        }

        #region Properties

        public Trade Trade
        {
            get { return _trade; }
        }

        #endregion

        #region Methods

        protected override void ExecuteSpecific()
        {
            double tp = 0;
            System.Globalization.NumberFormatInfo nfi;
            List<MT4Error> mt4Errors;
            int retryCount = 0;
            bool b = false;
            double pipPoint = 0;
            int returnValue;
            double point;

            nfi = new System.Globalization.NumberFormatInfo();
            mt4Errors = new List<MT4Error>();
            if (_trade != null)
            {
                Log.Instance.LogMessage(LogItemType.Info, "Attempting to modify a trade with ticket number " + _trade.Ticket.ToString());
                nfi.NumberDecimalDigits = Convert.ToInt32(_metaTrader.MarketInfo(_trade.Symbol, MetaTraderApi.InfoMode.DIGITS));

                // Converts the symbol's point size to a pip size: a point of 0.00001 gives a pip
                // of 0.0001, a point of 0.001 gives 0.01, and any other point is used as the pip
                // itself.
                point = _metaTrader.MarketInfo(_trade.Symbol, MetaTraderApi.InfoMode.POINT);
                if (point == 0.00001)
                {
                    pipPoint = 0.0001;
                }
                else if (point == 0.001)
                {
                    pipPoint = 0.01;
                }
                else
                {
                    pipPoint = point;
                }

                if (_takeProfitPipType != TakeProfitPipType.DirectPrice)
                {
                    // BaseOnSL measures from the stop loss, and every other non-direct type
                    // measures from the open price. For example, a Buy opened at 1.10000 with 20
                    // pips and a pip of 0.0001 gives 1.10000 + 0.0020 = 1.10200, while a Sell
                    // gives 1.09800.
                    double reference = _takeProfitPipType == TakeProfitPipType.BaseOnSL ? _trade.OrderStopLoss : _trade.OrderOpenPrice;
                    if (_trade.Direction == TradeDirection.Buy
                        || _trade.Direction == TradeDirection.BuyLimit
                        || _trade.Direction == TradeDirection.BuyStop)
                    {
                        tp = reference + (_takeProfitPips * pipPoint);
                    }
                    else if (_trade.Direction == TradeDirection.Sell
                        || _trade.Direction == TradeDirection.SellLimit
                        || _trade.Direction == TradeDirection.SellStop)
                    {
                        tp = reference - (_takeProfitPips * pipPoint);
                    }
                    else
                    {
                        // Any direction outside the six listed sends a take profit of 0.
                        tp = 0;
                    }
                }
                else
                {
                    tp = _takeProfitPrice;
                }

                // Makes at most Settings.RetryCount attempts; if that setting is 0 or less, no
                // request is sent and the method throws.
                while (!b && retryCount < Settings.Instance.RetryCount)
                {
                    retryCount++;
                    b = _metaTrader.OrderModify(_trade.Ticket, _trade.OrderOpenPrice, _trade.OrderStopLoss, tp, Globals.NULL_EXPIRATION_DATE());
                    if (!b)
                    {
                        returnValue = _metaTrader.GetLastError();
                        // A last-error code of 1 after a false result is counted as success and
                        // ends the loop.
                        if (returnValue == 1)
                        {
                            b = true;
                        }
                        else
                        {
                            // Only codes that Globals.IsError accepts are collected for the
                            // broker-error log, but the pause before the next attempt happens
                            // either way.
                            if (Globals.IsError(returnValue) == true)
                            {
                                mt4Errors.Add(new MT4Error(returnValue, _trade.Ticket));
                            }
                            System.Threading.Thread.Sleep(Settings.Instance.MT4OperationFailWaitTimeMS);
                        }
                    }
                }
            }

            if (!b)
            {
                Log.Instance.LogBrokerError(_trade.Ticket, mt4Errors, "", "", "");
                throw new Exception("Take profit modification failed");
            }
        }

        #endregion
    }
}
