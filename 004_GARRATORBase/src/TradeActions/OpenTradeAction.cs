using System.Collections.Generic;
using System.Threading;
using MetaTraderApi;

namespace GARRATOR.Base.TradeActions
{
   /// <summary>
   /// This action is taking care of sending open trade request to broker trading platform.
   /// </summary>
   public class OpenTradeAction : TradeAction
   {
      #region Fields

      private Order _order;

      private int _ticket;

      private TradeManager _manager;

      #endregion

      #region Constructors

      public OpenTradeAction(MetaTrader metaTrader, Order order) : base(metaTrader)
      {
         _order = order;
      }

      /// <summary>
      /// Opens an order built from the given values; an open price is used by pending orders only
      /// (market orders take the current ask or bid).
      /// </summary>
      public OpenTradeAction(MetaTrader metaTrader, int magicNumber, string symbol, Op orderType, double lotSize, double openPrice, double stopLoss, double takeProfit)
         : this(metaTrader, new Order() { MagicNumber = magicNumber, Symbol = symbol, TradeType = orderType, Lots = lotSize, OpenPrice = openPrice, SLPrice = stopLoss, TPPrice = takeProfit })
      {
      }

      /// <summary>
      /// As above; the manager is handed to the new ticket once the order is open, and the trade
      /// picks it up when it enters the open-trade list.
      /// </summary>
      public OpenTradeAction(MetaTrader metaTrader, int magicNumber, string symbol, Op orderType, double lotSize, double openPrice, double stopLoss, double takeProfit, TradeManager manager)
         : this(metaTrader, magicNumber, symbol, orderType, lotSize, openPrice, stopLoss, takeProfit)
      {
         _manager = manager;
      }

      #endregion

      #region Properties

      /// <summary>
      /// Gets <see cref="Order"/>.
      /// </summary>
      /// <returns><see cref="Order"/>.</returns>
      public Order Order
      {
         get { return _order; }
      }

      /// <summary>
      /// Gets <see cref="Ticket"/> of a trade.
      /// </summary>
      /// <returns><see cref="Ticket"/>.</returns>
      public int Ticket
      {
         get { return _ticket; }
      }

      #endregion

      #region Protected Methods

      /// <summary>
      /// Execution of a actual action.
      /// </summary>
      protected override void ExecuteSpecific()
      {
         int retryCount;
         bool opened;
         List<MT4Error> MT4ErrorsCodes;

         opened = false;
         MT4ErrorsCodes = new List<MT4Error>();
         retryCount = 0;

         // Loops until a positive ticket comes back or the attempt count reaches
         // Settings.Instance.RetryCount; a RetryCount of zero or less means no order is sent at
         // all.
         while (!(_ticket > 0 |
                  retryCount >= Settings.Instance.RetryCount))
         {
            // Counted before the busy check, so an attempt skipped because the trade context is
            // busy still uses up a retry.
            retryCount += 1;

            // Refreshes rates so the Ask or Bid read below is current for market orders.
            _metaTrader.RefreshRates();

            if (_metaTrader.IsTradeContextBusy())
            {
               // Waits the fail wait before retrying, so busy attempts are spaced out.
               Thread.Sleep(Settings.Instance.MT4OperationFailWaitTimeMS);
               continue;
            }

            if (_order.TradeType == Op.BUY)
            {
               _ticket = _metaTrader.OrderSend(_order.Symbol, _order.TradeType, _order.Lots, _metaTrader.MarketInfo(_order.Symbol, InfoMode.ASK), Settings.Instance.Slippage, 0, 0, _order.OrderComment, _order.MagicNumber, Globals.NULL_EXPIRATION_DATE());
            }
            else if (_order.TradeType == Op.SELL)
            {
               _ticket = _metaTrader.OrderSend(_order.Symbol, _order.TradeType, _order.Lots, _metaTrader.MarketInfo(_order.Symbol, InfoMode.BID), Settings.Instance.Slippage, 0, 0, _order.OrderComment, _order.MagicNumber, Globals.NULL_EXPIRATION_DATE());
            }
            else if (_order.TradeType == Op.BUYLIMIT |
                     _order.TradeType == Op.BUYSTOP |
                     _order.TradeType == Op.SELLLIMIT |
                     _order.TradeType == Op.SELLSTOP)
            {
               // A pending order carries a stop loss only when the take profit is zero, and a take
               // profit only when the stop loss is zero; otherwise both are sent as given.
               if (_order.SLPrice > 0 &
                   _order.TPPrice == 0)
               {
                  _ticket = _metaTrader.OrderSend(_order.Symbol, _order.TradeType, _order.Lots, _order.OpenPrice, Settings.Instance.Slippage, _order.SLPrice, 0, _order.OrderComment, _order.MagicNumber, Globals.NULL_EXPIRATION_DATE());
               }

               else if (_order.SLPrice == 0 &
                        _order.TPPrice > 0)
               {
                  _ticket = _metaTrader.OrderSend(_order.Symbol, _order.TradeType, _order.Lots, _order.OpenPrice, Settings.Instance.Slippage, 0, _order.TPPrice, _order.OrderComment, _order.MagicNumber, Globals.NULL_EXPIRATION_DATE());
               }

               else
               {
                  _ticket = _metaTrader.OrderSend(_order.Symbol, _order.TradeType, _order.Lots, _order.OpenPrice, Settings.Instance.Slippage, _order.SLPrice, _order.TPPrice, _order.OrderComment, _order.MagicNumber, Globals.NULL_EXPIRATION_DATE());
               }
            }

            // A ticket of zero or less means OrderSend failed.
            if (_ticket > 0)
            {
               Log.Instance.LogMessage(LogItemType.Info, "Order opened, ticket = " + _ticket + ", symbol = " + _order.Symbol);

               opened = true;

               _order.Ticket = _ticket;

               if (_manager != null && RootManager.Instance.DataManager != null)
               {
                  RootManager.Instance.DataManager.HandoverTradeManager(_ticket, _manager);
               }
            }
            else
            {
               // Every failed send's error is kept so they can all be logged together after the
               // loop.
               MT4ErrorsCodes.Add(new MT4Error(_metaTrader.GetLastError(), 0));

               Thread.Sleep(Settings.Instance.MT4OperationFailWaitTimeMS);
            }
         }

         // With RetryCount 3 and three failures, retryCount is 3 here and the autotrading warning
         // is logged.
         if (_ticket <= 0 & retryCount == Settings.Instance.RetryCount)
         {
            Log.Instance.LogMessage(LogItemType.Warning, "Check, If autotrading is allowed!");
         }

         if (!opened)
         {
            Log.Instance.LogBrokerError(0, MT4ErrorsCodes, "OrderSend(): symbol = " + _order.Symbol, "while OrderSend() exitting", "");
         }
      }

      #endregion
   }
}
