/*
 * Modifies an existing trade through the MetaTrader API when ExecuteSpecific runs, sending the
 * stored price, stop loss and take profit for the trade's ticket. Success is logged as info; on
 * failure the last API error is read and logged unless its code is 1.
 */
namespace GARRATOR.Base.TradeActions
{
    using System;
    using MetaTraderApi;
    using System.ComponentModel;
    using System.Drawing;
    using System.Globalization;

    [LicenseProvider(typeof(ProductLicenseProvider))]
    public class ModifyTradeAction : TradeAction
    {
        
        private Trade _Trade;
        private string _Symbol;
        private double _Price;
        private double _StopLoss;
        private double _TakeProfit;

        /// <summary>
        /// All values are only stored here; nothing is sent until ExecuteSpecific runs.
        /// </summary>
        public ModifyTradeAction(MetaTrader metaTrader, Trade trade, string symbol, double price, double stopLoss, double takeProfit) : base(metaTrader)
        {
            System.ComponentModel.LicenseManager.Validate(typeof(ModifyTradeAction));
            _Trade = trade;
            _Symbol = symbol;
            _Price = price;
            _StopLoss = stopLoss;
            _TakeProfit = takeProfit;
        }

        public Trade Trade
        {
            get { return _Trade; }
        }

        protected override void ExecuteSpecific()
        {
            NumberFormatInfo provider = new NumberFormatInfo();
            provider.NumberDecimalDigits = Convert.ToInt32(_metaTrader.MarketInfo(_Symbol, InfoMode.DIGITS));
            // The price sent is capped at 1000000.0 by MathMin, no expiration is set, and
            // Color.Empty is passed as the colour.
            bool flag = _metaTrader.OrderModify(_Trade.Ticket, _metaTrader.MathMin(_Price, 1000000.0), _StopLoss, _TakeProfit, Globals.NULL_EXPIRATION_DATE(), Color.Empty);
            if (flag)
            {
                Log.Instance.LogMessage(LogItemType.Info, ".Executing Modify Order");
                return;
            }

            // GetLastError is read only after a failed OrderModify, so the code refers to that
            // call.
            int num3 = _metaTrader.GetLastError();
            // Error code 1 is not logged; any other code is written as an error with its text from
            // ErrorDescription.
            if (num3 != 1)
            {
                Log.Instance.LogMessage(LogItemType.Error, _metaTrader.ErrorDescription(num3));
            }
        }
    }
}
