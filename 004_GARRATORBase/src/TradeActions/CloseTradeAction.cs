/*
 * Closes one trade through the terminal handle from the base action. Open buys are closed at the
 * symbol's current bid and open sells at the ask, with slippage from the shared Settings, while
 * pending stop and limit orders are deleted. A failed call is logged with the terminal's last
 * error code and then turned into an exception, so callers see success only when the close or
 * delete returned true.
 */
namespace GARRATOR.Base.TradeActions
{
    using System;
    using System.Collections.Generic;

    /// <summary>
    /// Closes a given trade
    /// </summary>
    public partial class CloseTradeAction : TradeAction
    {
        /// <summary>
        /// Trade to close
        /// </summary>
        private Trade _trade;

        /// <summary>
        /// Returns the trade
        /// </summary>
        public Trade Trade { get { return _trade; } }

        public CloseTradeAction(MetaTraderApi.MetaTrader metaTrader, Trade trade) : base(metaTrader)
        {
            _trade = trade;
        }

        #region TradeAction members

        /// <summary>
        /// Executes the action
        /// </summary>
        protected override void ExecuteSpecific()
        {
            // Starts false so a null trade, or a direction not listed in the switch, falls through
            // to the exception below.
            bool closeResult = false;
            int errorCode = 0;
            List<MT4Error> errors = new List<MT4Error>();

            if (_trade != null)
            {
                switch ((_trade.Direction))
                {
                    case TradeDirection.Buy:
                        // A buy position is closed by selling, so it uses the current bid price.
                        closeResult = _metaTrader.OrderClose(_trade.Ticket, _trade.LotSize, _metaTrader.MarketInfo(_trade.Symbol, MetaTraderApi.InfoMode.BID), Settings.Instance.Slippage);
                        break;

                    case TradeDirection.Sell:
                        // A sell position is closed by buying back, so it uses the ask price.
                        closeResult = _metaTrader.OrderClose(_trade.Ticket, _trade.LotSize, _metaTrader.MarketInfo(_trade.Symbol, MetaTraderApi.InfoMode.ASK), Settings.Instance.Slippage);
                        break;

                    case TradeDirection.BuyStop:
                    case TradeDirection.BuyLimit:
                    case TradeDirection.SellStop:
                    case TradeDirection.SellLimit:
                        // Pending orders hold no position, so they are deleted rather than closed
                        // at a price.
                        closeResult = _metaTrader.OrderDelete(_trade.Ticket);
                        break;
                }

                if (!closeResult)
                {
                    errorCode = _metaTrader.GetLastError();

                    // Error 150 goes to the broker-error log together with the ticket. Any other
                    // code is logged with its text description.
                    if (errorCode == 150)
                    {
                        errors.Add(new MT4Error(errorCode, _trade.Ticket));

                        Log.Instance.LogBrokerError(_trade.Ticket, errors, "Error closing trade", "Errors while closing trade", "Timeout while closing trade");
                    }
                    else
                    {
                        Log.Instance.LogMessage(LogItemType.Error, "Close order failed: " + _trade.Ticket + ", Direction: " + _trade.Direction + ", " + _metaTrader.ErrorDescription(errorCode));
                    }
                }
            }

            // Every failure ends here even after it has been logged, so the success message below
            // runs only after a close or delete that worked.
            if (!closeResult)
            {
                throw new Exception("Unknown order type for CloseTradeAction");
            }

            Log.Instance.LogMessage(LogItemType.Info, "Successfully closed trade: " + _trade.Ticket);
        }
        #endregion
    }
}
