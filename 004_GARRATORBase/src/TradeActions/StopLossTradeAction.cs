/*
 * Moves, sets or clears the stop loss of one MetaTrader order, and raises an exception if the
 * broker does not accept the change. The constructor stores the order and the way the new level is
 * chosen. ExecuteSpecific then turns that choice into a price from the symbol's market data and
 * the order's own prices. It sends the change with OrderModify, retrying up to the configured
 * count, and logs the broker errors it collects before throwing.
 */
using System;
using GARRATOR.Base;
using System.Collections.Generic;
using System.Globalization;
using System.Threading;
using MetaTraderApi;
using System.Drawing;
using Microsoft.VisualBasic;

namespace GARRATOR.Base.TradeActions
{
    
/// <summary>
/// Built once per stop-loss change; the order, mode, pip distance and fixed price are set in the
/// constructor and never change.
/// </summary>
public class StopLossTradeAction : TradeAction
{
    
    private Trade _trade;

    
    private StopLossPipType _stopLossPipType;

    
    /// <summary>
    /// Distance in pips, used by every mode except DirectPrice and Remove.
    /// </summary>
    private int _pips;

    
    /// <summary>
    /// Used only when the mode is DirectPrice; the other modes ignore it.
    /// </summary>
    private double _stopLossPrice;

    public StopLossTradeAction(MetaTrader metaTrader, Trade trade, StopLossPipType stopLossPipType, int pips, double stopLossPrice) : base(metaTrader)
    {
        _trade = trade;
        _stopLossPipType = stopLossPipType;
        _pips = pips;
        _stopLossPrice = stopLossPrice;
    }

    public Trade Trade
    {
        get { return _trade; }
    }

    
    /// <summary>
    /// Works out the target price first, then runs the retry loop. An order with no direction case
    /// matched keeps price 0.
    /// </summary>
    protected override void ExecuteSpecific()
    {
        double price = 0d;
        bool orderModifyResult = false;
        List<MT4Error> mt4Errors;
        int retryIndex = 0;
        double pipValue = 0;
        NumberFormatInfo numberFormatInfo;
        int error;

        mt4Errors = new List<MT4Error>();
        numberFormatInfo = new NumberFormatInfo();
        numberFormatInfo.CurrencyDecimalSeparator = ".";
        retryIndex = 0;
        orderModifyResult = false;
        pipValue = 0d;
        if (Trade != null)
        {
            Log.Instance.LogMessage(LogItemType.Info, "MetaTrader.OrderModify :" + Trade.Ticket);
            // The digit count comes from the broker so the formatter matches the symbol's
            // precision.
            numberFormatInfo.NumberDecimalDigits = Convert.ToInt32(_metaTrader.MarketInfo(Trade.Symbol, InfoMode.DIGITS));

            // A five-digit quote counts one pip as ten points. With POINT 0.00001, a pip is
            // 0.0001, so a Buy 20 pips below an open of 1.10000 gets 1.09800. Any other point size
            // is used as the pip as it is.
            if (_metaTrader.MarketInfo(Trade.Symbol, InfoMode.POINT) == 0.00001d)
            {
                pipValue = 0.0001d;
            }
            else if (_metaTrader.MarketInfo(Trade.Symbol, InfoMode.POINT) == 0.001d)
            {
                pipValue = 0.01d;
            }
            else
            {
                pipValue = _metaTrader.MarketInfo(Trade.Symbol, InfoMode.POINT);
            }

            // Buy-side stops sit below the reference price and sell-side stops above it, so the
            // pip offset is subtracted or added.
            switch (Trade.Direction)
            {
                case TradeDirection.Buy:
                case TradeDirection.BuyLimit:
                case TradeDirection.BuyStop:
                    switch (_stopLossPipType)
                    {
                        case StopLossPipType.FromOrderOpenPrice:
                            price = Trade.OrderOpenPrice - _pips * pipValue;
                            break;
                        case StopLossPipType.FromCurrentPrice:
                            // A buy is closed at the bid, so its stop is measured from BID. The
                            // sell branch uses ASK for the same reason.
                            price = _metaTrader.MarketInfo(Trade.Symbol, InfoMode.BID) - _pips * pipValue;
                            break;
                        case StopLossPipType.DirectPrice:
                            price = _stopLossPrice;
                            break;
                        case StopLossPipType.Remove:
                            // A stop loss of 0 in OrderModify means the order has no stop loss.
                            price = 0d;
                            break;
                        case StopLossPipType.BaseOnTP:
                            price = Trade.OrderTakeProfit - _pips * pipValue;
                            break;
                    }
                    break;
                case TradeDirection.Sell:
                case TradeDirection.SellLimit:
                case TradeDirection.SellStop:
                    switch (_stopLossPipType)
                    {
                        case StopLossPipType.FromOrderOpenPrice:
                            price = Trade.OrderOpenPrice + _pips * pipValue;
                            break;
                        case StopLossPipType.FromCurrentPrice:
                            price = _metaTrader.MarketInfo(Trade.Symbol, InfoMode.ASK) + _pips * pipValue;
                            break;
                        case StopLossPipType.DirectPrice:
                            price = _stopLossPrice;
                            break;
                        case StopLossPipType.Remove:
                            price = 0d;
                            break;
                        case StopLossPipType.BaseOnTP:
                            price = Trade.OrderTakeProfit + _pips * pipValue;
                            break;
                    }
                    break;
            }

            // With a RetryCount of 0 no request is sent, and the method goes straight to the
            // failure path.
            while ((!orderModifyResult) && (retryIndex < Settings.Instance.RetryCount))
            {
                retryIndex += 1;
                // The order's current take profit is sent back so that only the stop loss changes.
                orderModifyResult = _metaTrader.OrderModify(Trade.Ticket, Trade.OrderOpenPrice, price, double.Parse(Trade.OrderTakeProfit.ToString(numberFormatInfo), numberFormatInfo), Globals.NULL_EXPIRATION_DATE(), Color.Green);
                if (orderModifyResult)
                {
                    break;
                }

                error = _metaTrader.GetLastError();
                // These two error codes end the loop as if the change had succeeded.
                if (error == 1 || error == 4108)
                {
                    orderModifyResult = true;
                    break;
                }

                // Only codes that Globals.IsError accepts are kept for the failure log. The thread
                // then waits the configured time before the next attempt.
                if (Globals.IsError(error))
                {
                    mt4Errors.Add(new MT4Error(error, Trade.Ticket));
                }
                Thread.Sleep(Settings.Instance.MT4OperationFailWaitTimeMS);
            }
        }

        // Both the old and the requested stop loss go into the broker error log before the
        // exception.
        if (!orderModifyResult)
        {
            Log.Instance.LogBrokerError(Trade.Ticket, mt4Errors, "Stop loss modification failed", string.Concat(new object[] { "Stop loss: ", Trade.OrderStopLoss, ", new stop loss: ", price }), "OrderModify");
            throw new Exception("Stop loss modification failed");
        }
    }
}
}
