/*
 * Runs a background pass every two seconds that, while holding a lock on the MetaTrader terminal,
 * walks TradeList and works on each managed open order: it moves the stop to breakeven, applies up
 * to two stop moves, closes partial lots at TP4 to TP1 and trails the stop, and it records close
 * data for orders the terminal reports closed. The constructor sets up the terminal link and the
 * collections, then starts that thread; Update later removes closed tickets from those
 * collections. Open overloads fill a zero price from market info and hand an OpenTradeAction to
 * PerformTradeAction, whose completion is raised again as Completed. The other members query the
 * terminal's trade and history pools, or read and write account and ticket rows through LINQ to
 * SQL contexts built from Globals.ConnString. Most terminal Order* reads work on whichever order
 * OrderSelect chose last, which is why the monitor selects the ticket again before each modify or
 * close.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data.SqlClient;
using System.Data.Linq;
using System.Linq.Expressions;
using System.Collections.ObjectModel;
using System.Reflection;
using System.Threading;
using System.Management;

using MetaTraderApi;
using GARRATOR.Base.Data;

namespace GARRATOR.Base
{
    public partial class DataManager
    {
        #region TradeManager methods
        /// <summary>
        /// Runs on the thread the constructor starts. It keeps looping while this instance is the
        /// session's DataManager. Each pass takes TradeList in list order and applies these steps
        /// to every managed trade, in this order: breakeven, stop move 1, stop move 2, partial
        /// closes for TP4, TP3, TP2 and TP1, and then trailing.
        /// </summary>
        private void MonitorOpenTicketsThread()
        {
            // The exit test sits at the bottom, so each pass and its 2-second sleep finish before
            // the loop checks whether this instance is still RootManager's DataManager.
            do
            {
                // A terminal that went away fails the pass, not the process; the failure is logged
                // while the session still counts as connected.
                try {
                // The terminal object is locked for the whole pass. Other callers that lock the
                // same MetaTrader instance (the session's refresh pass) wait here, for up to one
                // full sweep of TradeList including every retry sleep.
                lock (this.MetaTrader)
                {
                    // If the terminal reports its trade context busy, the whole sweep is skipped.
                    // Nothing is tried again until the next pass, two seconds later.
                    if (!this.MetaTrader.IsTradeContextBusy())
                    {
                        // Monitor each open order
                        foreach (Trade t in this.TradeList)
                        {
                            // The ticket is kept in a local and reused by every later selection
                            // inside this iteration.
                            int ticket = t.Ticket;
                            // Every open order is re-selected by ticket before it is read, because
                            // the Order* accessors that follow all read whichever order was
                            // selected last. A ticket that cannot be selected is skipped, and the
                            // trades after it are still managed.
                            if (!this.MetaTrader.OrderSelect(ticket, SelectMode.BY_TICKET)) continue;
                            // A close time other than DateTime.MinValue marks the order as closed.
                            // The close time and close price are copied onto the Trade, and the
                            // loop goes on with the trades after this one in TradeList.
                            if (this.MetaTrader.OrderCloseTime() != DateTime.MinValue) // Processing closed orders
                            {
                                // The trade stays in TradeList here. Only Update removes closed
                                // tickets from TradeList and the symbol collections, so a closed
                                // trade is read again on each pass until then.
                                t.ClosedDateTime = this.MetaTrader.OrderCloseTime();
                                t.OrderClosePrice = this.MetaTrader.OrderClosePrice();
                                continue;
                            }

                            // A trade without a manager has nothing to manage.
                            if (!t.IsManaged) continue;
                            
                            #region Set Breakeven if In Profit
                            // Breakeven needs UseBE and a positive BEAtPips, and the terminal's
                            // stop for the selected order must not be exactly the open price.
                            // BEAtPips goes through GetPriceAsPipsFromPrice, and the result is
                            // added to or subtracted from prices, so it acts as a price distance.
                            // That one distance is both the profit needed before acting and the
                            // offset of the new stop.
                            if (t.Manager.UseBE && t.Manager.BEAtPips > 0 && (this.MetaTrader.OrderOpenPrice() != this.MetaTrader.OrderStopLoss()))
                            {
                                // Calculate Breakeven
                                double breakEvenPips = Globals.GetPriceAsPipsFromPrice(this.MetaTrader, t.Symbol, t.Manager.BEAtPips);
                                // Buy example: open 1.1000, distance 0.0010, bid 1.1015. Since
                                // 1.1010 < 1.1015, and the cached stop is 0 or at most 1.1000, the
                                // stop becomes 1.1000 + 0.0010 = 1.1010. With a bid of 1.1010 or
                                // lower nothing changes, because the comparison is strict. Sells
                                // mirror this against the ask.
                                if (t.Direction == TradeDirection.Buy
                                    && (this.MetaTrader.StringToPrice(t.Symbol, t.OrderOpenPrice) + breakEvenPips)
                                    < this.MetaTrader.StringToPrice(t.Symbol, this.MetaTrader.MarketInfo(t.Symbol, InfoMode.BID)))
                                {
                                    // Validate correct Stop Loss setup for buy trades
                                    if (t.OrderStopLoss == 0 || t.OrderStopLoss <= t.OrderOpenPrice)
                                    {
                                        // The order is selected again right before the modify, so
                                        // OrderOpenPrice and OrderTakeProfit below come from this
                                        // ticket. The take-profit is passed back unchanged and
                                        // DateTime.MinValue is given as the expiration. A modify
                                        // the terminal refuses leaves every gate open, so the same
                                        // modify is tried on the next pass.
                                        if (this.MetaTrader.OrderSelect(ticket, SelectMode.BY_TICKET))
                                        {
                                            this.MetaTrader.OrderModify(
                                                    t.Ticket,
                                                    this.MetaTrader.OrderOpenPrice(),
                                                    this.MetaTrader.OrderOpenPrice() + breakEvenPips, // Stop Loss Amount
                                                    this.MetaTrader.OrderTakeProfit(),
                                                    DateTime.MinValue);
                                        }
                                    }
                                }
                                else if (t.Direction == TradeDirection.Sell
                                    && (this.MetaTrader.StringToPrice(t.Symbol, t.OrderOpenPrice) - breakEvenPips)
                                    > this.MetaTrader.StringToPrice(t.Symbol, this.MetaTrader.MarketInfo(t.Symbol, InfoMode.ASK)))
                                {
                                    // Validate correct Stop Loss setup for sell trades
                                    if (t.OrderStopLoss == 0 || t.OrderStopLoss >= t.OrderOpenPrice)
                                    {
                                        if (this.MetaTrader.OrderSelect(ticket, SelectMode.BY_TICKET))
                                        {
                                            this.MetaTrader.OrderModify(
                                                    t.Ticket,
                                                    this.MetaTrader.OrderOpenPrice(),
                                                    this.MetaTrader.OrderOpenPrice() - breakEvenPips, // Stop Loss Amount
                                                    this.MetaTrader.OrderTakeProfit(),
                                                    DateTime.MinValue);
                                        }
                                    }
                                }
                            }
                            #endregion
                            
                            #region Set stoploss move if Price reaches a predefined distance in Pips
                            // Stop move 1 needs UseStopMove1, a positive StopMoveTrigger1 and a
                            // distance source: either a nonzero StopPipsFromMarket on the trade or
                            // a positive StopMoveSetStopLoss1 on the manager. StopMoveTrigger1
                            // only opens this gate. The distance used for both the price test and
                            // the new stop is stopMovePips below.
                            if (t.Manager.UseStopMove1 && !t.Manager.StopMove1Executed && t.Manager.StopMoveTrigger1 > 0
                                && ((t.StopPipsFromMarket == 0 && t.Manager.StopMoveSetStopLoss1 > 0) || t.StopPipsFromMarket != 0))
                            {
                                // A nonzero StopPipsFromMarket is used as it is. Otherwise the
                                // manager's StopMoveSetStopLoss1 is converted with
                                // GetPriceAsPipsFromPrice. Example: StopPipsFromMarket 0.0020 on a
                                // buy opened at 1.1000 sets the stop to 1.1020 once the bid is
                                // above 1.1020.
                                double stopMovePips = 0;
                                if (t.StopPipsFromMarket == 0)
                                    stopMovePips = Globals.GetPriceAsPipsFromPrice(this.MetaTrader, t.Symbol, t.Manager.StopMoveSetStopLoss1);
                                else
                                    stopMovePips = t.StopPipsFromMarket;
                                
                                // The buy test takes its symbol from OrderSymbol, which reads the
                                // order selected at the top of this iteration, so it is this
                                // ticket's symbol. The sell branch uses t.Symbol.
                                if (t.Direction == TradeDirection.Buy
                                    && (this.MetaTrader.StringToPrice(t.Symbol, t.OrderOpenPrice) + stopMovePips)
                                    < this.MetaTrader.StringToPrice(this.MetaTrader.OrderSymbol(), this.MetaTrader.MarketInfo(this.MetaTrader.OrderSymbol(), InfoMode.BID)))
                                {
                                    // Validate correct Stop Loss setup for buy trades
                                    if (t.OrderStopLoss == 0 || t.OrderStopLoss <= t.OrderOpenPrice)
                                    {
                                        if (this.MetaTrader.OrderSelect(ticket, SelectMode.BY_TICKET))
                                        {
                                            this.MetaTrader.OrderModify(
                                                    t.Ticket,
                                                    this.MetaTrader.OrderOpenPrice(),
                                                    this.MetaTrader.OrderOpenPrice() + stopMovePips, // Stop Loss Amount
                                                    this.MetaTrader.OrderTakeProfit(),
                                                    DateTime.MinValue);
                                        }
                                        // The flag is set once the cached-stop check passes,
                                        // whatever the selection or OrderModify returned, so stop
                                        // move 1 is tried a single time per manager. While price
                                        // has not passed the level, the flag stays false and the
                                        // test repeats on every pass.
                                        t.Manager.StopMove1Executed = true;
                                    }
                                }
                                else if (t.Direction == TradeDirection.Sell
                                    && (this.MetaTrader.StringToPrice(t.Symbol, t.OrderOpenPrice) - stopMovePips)
                                    > this.MetaTrader.StringToPrice(t.Symbol, this.MetaTrader.MarketInfo(t.Symbol, InfoMode.ASK)))
                                {
                                    // Validate correct Stop Loss setup for sell trades
                                    if (t.OrderStopLoss == 0 || t.OrderStopLoss >= t.OrderOpenPrice)
                                    {
                                        if (this.MetaTrader.OrderSelect(ticket, SelectMode.BY_TICKET))
                                        {
                                            this.MetaTrader.OrderModify(
                                                    t.Ticket,
                                                    this.MetaTrader.OrderOpenPrice(),
                                                    this.MetaTrader.OrderOpenPrice() - stopMovePips, // Stop Loss Amount
                                                    this.MetaTrader.OrderTakeProfit(),
                                                    DateTime.MinValue);
                                        }
                                        t.Manager.StopMove1Executed = true;
                                    }
                                }
                            }
                            #endregion

                            #region Set stoploss move if Price reaches a predefined distance in Pips
                            // Stop move 2 repeats the stop move 1 logic with its own flag and
                            // inputs: StopPipsSecondaryFromMarket, StopMoveSetStopLoss2 and
                            // StopMoveTrigger2. The two moves are checked separately, so if price
                            // is beyond both levels and the cached stop passes both checks, both
                            // modifies are sent in the same pass.
                            if (t.Manager.UseStopMove2 && !t.Manager.StopMove2Executed && t.Manager.StopMoveTrigger2 > 0
                                && ((t.StopPipsSecondaryFromMarket == 0 && t.Manager.StopMoveSetStopLoss2 > 0) || t.StopPipsSecondaryFromMarket != 0))
                            {
                                double stopMovePips = 0;
                                if (t.StopPipsSecondaryFromMarket == 0)
                                    stopMovePips = Globals.GetPriceAsPipsFromPrice(this.MetaTrader, t.Symbol, t.Manager.StopMoveSetStopLoss2);
                                else
                                    stopMovePips = t.StopPipsSecondaryFromMarket;

                                if (t.Direction == TradeDirection.Buy
                                    && (this.MetaTrader.StringToPrice(t.Symbol, t.OrderOpenPrice) + stopMovePips)
                                    < this.MetaTrader.StringToPrice(t.Symbol, this.MetaTrader.MarketInfo(t.Symbol, InfoMode.BID)))
                                {
                                    // Validate correct Stop Loss setup for buy trades
                                    if (t.OrderStopLoss == 0 || t.OrderStopLoss <= t.OrderOpenPrice)
                                    {
                                        if (this.MetaTrader.OrderSelect(ticket, SelectMode.BY_TICKET))
                                        {
                                            this.MetaTrader.OrderModify(
                                                    t.Ticket,
                                                    this.MetaTrader.OrderOpenPrice(),
                                                    this.MetaTrader.OrderOpenPrice() + stopMovePips, // Stop Loss Amount
                                                    this.MetaTrader.OrderTakeProfit(),
                                                    DateTime.MinValue);
                                        }
                                        // Marked executed under the same rule as stop move 1:
                                        // after the attempt, whatever its outcome.
                                        t.Manager.StopMove2Executed = true;
                                    }
                                }
                                else if (t.Direction == TradeDirection.Sell
                                    && (this.MetaTrader.StringToPrice(t.Symbol, t.OrderOpenPrice) - stopMovePips)
                                    > this.MetaTrader.StringToPrice(t.Symbol, this.MetaTrader.MarketInfo(t.Symbol, InfoMode.ASK)))
                                {
                                    // Validate correct Stop Loss setup for sell trades
                                    if (t.OrderStopLoss == 0 || t.OrderStopLoss >= t.OrderOpenPrice)
                                    {
                                        if (this.MetaTrader.OrderSelect(ticket, SelectMode.BY_TICKET))
                                        {
                                            this.MetaTrader.OrderModify(
                                                    t.Ticket,
                                                    this.MetaTrader.OrderOpenPrice(),
                                                    this.MetaTrader.OrderOpenPrice() - stopMovePips, // Stop Loss Amount
                                                    this.MetaTrader.OrderTakeProfit(),
                                                    DateTime.MinValue);
                                        }

                                        t.Manager.StopMove2Executed = true;
                                    }
                                }
                            }
                            #endregion

                            #region Close trade when hitting TP4 (non absolute)
                            // TP4 runs only when its lot size is positive and smaller than the
                            // trade's LotSize, so it is always a partial close. Example:
                            // TP4LotSize 0.5 on a 1.0-lot trade qualifies; 1.0 on the same trade
                            // does not.
                            if ((t.Manager.UseTP4 && !t.Manager.TP4Executed && t.Manager.TP4LotSize > 0 && t.Manager.TP4LotSize < t.LotSize))
                            {
                                // TP4PipsUpTrigger becomes a price distance. A buy closes once the
                                // bid is strictly above open plus this distance; a sell closes
                                // once the ask is strictly below open minus it.
                                double tp4Pips = Globals.GetPriceAsPipsFromPrice(this.MetaTrader, t.Symbol, t.Manager.TP4PipsUpTrigger);
                                if (t.Direction == TradeDirection.Buy
                                    && (this.MetaTrader.StringToPrice(t.Symbol, t.OrderOpenPrice) + tp4Pips)
                                    < this.MetaTrader.StringToPrice(t.Symbol, this.MetaTrader.MarketInfo(t.Symbol, InfoMode.BID)))
                                {
                                    // TP4Executing is raised for the span of the close attempts
                                    // and lowered afterwards. After the buy loop, whether or not
                                    // the close went through, t.OrderTakeProfit is written into
                                    // the first of TP_1 to TP_4 that is still 0. Example: with
                                    // TP_1 set and TP_2 at 0, TP_2 receives it.
                                    t.Manager.TP4Executing = true;
                                    // Each attempt selects the ticket again and closes TP4LotSize
                                    // at the current bid, with a fixed 4 and Globals.CloseArrow.
                                    // After a failure the loop sleeps 100 ms, and it retries only
                                    // while GetLastError reports ERR_SERVER_BUSY, up to 5 attempts
                                    // and at most 500 ms of sleep. Any other error ends the loop
                                    // after one attempt. The sleeps happen inside the terminal
                                    // lock.
                                    int sleepCount = 0;
                                    do
                                    {
                                        // OrderSelect and OrderClose are joined with &&. When the
                                        // selection fails, no close is sent, and the retry test
                                        // reads the error the failed selection left behind.
                                        if (this.MetaTrader.OrderSelect(t.Ticket, SelectMode.BY_TICKET) && this.MetaTrader.OrderClose(t.Ticket, t.Manager.TP4LotSize, this.MetaTrader.MarketInfo(this.MetaTrader.OrderSymbol(), InfoMode.BID), 4, Globals.CloseArrow))
                                        {
                                            t.Manager.TP4Executed = true;
                                            break;
                                        }
                                        Thread.Sleep(100);
                                        sleepCount++;
                                    } while (this.MetaTrader.GetLastError() == MetaTraderErrorCode.ERR_SERVER_BUSY && sleepCount < 5);
                                    // TP4Executed is set once the close went through, so the rest
                                    // of the order (which takes this manager) is not closed again.
                                    t.Manager.TP4Executing = false;

                                    // Remove one rows from TP
                                    if (t.TP_1 == 0)
                                        t.TP_1 = t.OrderTakeProfit;
                                    else if (t.TP_2 == 0)
                                        t.TP_2 = t.OrderTakeProfit;
                                    else if (t.TP_3 == 0)
                                        t.TP_3 = t.OrderTakeProfit;
                                    else if (t.TP_4 == 0)
                                        t.TP_4 = t.OrderTakeProfit;
                                }
                                else if (t.Direction == TradeDirection.Sell
                                    && (this.MetaTrader.StringToPrice(t.Symbol, t.OrderOpenPrice) - tp4Pips)
                                    > this.MetaTrader.StringToPrice(t.Symbol, this.MetaTrader.MarketInfo(t.Symbol, InfoMode.ASK)))
                                {
                                    // The sell side closes at the ask and leaves the TP_ fields as
                                    // they are.
                                    t.Manager.TP4Executing = true;
                                    int sleepCount = 0;
                                    do
                                    {
                                        if (this.MetaTrader.OrderSelect(t.Ticket, SelectMode.BY_TICKET) && this.MetaTrader.OrderClose(t.Ticket, t.Manager.TP4LotSize, this.MetaTrader.MarketInfo(this.MetaTrader.OrderSymbol(), InfoMode.ASK), 4, Globals.CloseArrow))
                                        {
                                            t.Manager.TP4Executed = true;
                                            break;
                                        }
                                        Thread.Sleep(100);
                                        sleepCount++;
                                    } while (this.MetaTrader.GetLastError() == MetaTraderErrorCode.ERR_SERVER_BUSY && sleepCount < 5);
                                    t.Manager.TP4Executing = false;
                                }
                            }
                            #endregion

                            #region Close trade when hitting TP3 (non absolute)
                            // TP3 to TP1 are gated by their Executing flags and, once a close went
                            // through, by their Executed flags, so each level closes its lots once.
                            if ((t.Manager.UseTP3 && !t.Manager.TP3Executing && !t.Manager.TP3Executed))
                            {
                                // TP3 has no lot-size gate; TP3LotSize goes straight to
                                // OrderClose. Its trigger is converted the same way as TP4's and
                                // tested strictly against the bid for buys and the ask for sells.
                                double tp3Pips = Globals.GetPriceAsPipsFromPrice(this.MetaTrader, t.Symbol, t.Manager.TP3PipsUpTrigger);
                                if (t.Direction == TradeDirection.Buy
                                    && (this.MetaTrader.StringToPrice(t.Symbol, t.OrderOpenPrice) + tp3Pips)
                                    < this.MetaTrader.StringToPrice(t.Symbol, this.MetaTrader.MarketInfo(t.Symbol, InfoMode.BID)))
                                {
                                    // Uses the same retry loop as TP4: up to 5 attempts, 100 ms
                                    // apart, while the server is busy. After the buy loop, the
                                    // first zero slot among TP_1 to TP_3 receives
                                    // t.OrderTakeProfit. TP_4 is never filled here, so when TP_1
                                    // to TP_3 are all set, nothing is written.
                                    t.Manager.TP3Executing = true;
                                    int sleepCount = 0;
                                    do
                                    {
                                        if (this.MetaTrader.OrderSelect(t.Ticket, SelectMode.BY_TICKET) && this.MetaTrader.OrderClose(t.Ticket, t.Manager.TP3LotSize, this.MetaTrader.MarketInfo(this.MetaTrader.OrderSymbol(), InfoMode.BID), 4, Globals.CloseArrow))
                                        {
                                            t.Manager.TP3Executed = true;
                                            break;
                                        }
                                        Thread.Sleep(100);
                                        sleepCount++;
                                    } while (this.MetaTrader.GetLastError() == MetaTraderErrorCode.ERR_SERVER_BUSY && sleepCount < 5);
                                    t.Manager.TP3Executing = false;

                                    // Remove one rows from TP
                                    if (t.TP_1 == 0)
                                        t.TP_1 = t.OrderTakeProfit;
                                    else if (t.TP_2 == 0)
                                        t.TP_2 = t.OrderTakeProfit;
                                    else if (t.TP_3 == 0)
                                        t.TP_3 = t.OrderTakeProfit;
                                }
                                else if (t.Direction == TradeDirection.Sell
                                    && (this.MetaTrader.StringToPrice(t.Symbol, t.OrderOpenPrice) - tp3Pips)
                                    > this.MetaTrader.StringToPrice(t.Symbol, this.MetaTrader.MarketInfo(t.Symbol, InfoMode.ASK)))
                                {
                                    t.Manager.TP3Executing = true;
                                    int sleepCount = 0;
                                    do
                                    {
                                        if (this.MetaTrader.OrderSelect(t.Ticket, SelectMode.BY_TICKET) && this.MetaTrader.OrderClose(t.Ticket, t.Manager.TP3LotSize, this.MetaTrader.MarketInfo(this.MetaTrader.OrderSymbol(), InfoMode.ASK), 4, Globals.CloseArrow))
                                        {
                                            t.Manager.TP3Executed = true;
                                            break;
                                        }
                                        Thread.Sleep(100);
                                        sleepCount++;
                                    } while (this.MetaTrader.GetLastError() == MetaTraderErrorCode.ERR_SERVER_BUSY && sleepCount < 5);
                                    t.Manager.TP3Executing = false;
                                }
                            }
                            #endregion

                            #region Close trade when hitting TP2 (non absolute)
                            if ((t.Manager.UseTP2 && !t.Manager.TP2Executing && !t.Manager.TP2Executed))
                            {
                                // TP2 follows the same pattern; after a buy attempt only TP_1 or
                                // TP_2 can receive t.OrderTakeProfit. Levels run in the order TP4,
                                // TP3, TP2, TP1 within one pass, so a price beyond several
                                // triggers closes several slices in a single sweep.
                                double tp2Pips = Globals.GetPriceAsPipsFromPrice(this.MetaTrader, t.Symbol, t.Manager.TP2PipsUpTrigger);
                                if (t.Direction == TradeDirection.Buy
                                    && (this.MetaTrader.StringToPrice(t.Symbol, t.OrderOpenPrice) + tp2Pips)
                                    < this.MetaTrader.StringToPrice(t.Symbol, this.MetaTrader.MarketInfo(t.Symbol, InfoMode.BID)))
                                {
                                    t.Manager.TP2Executing = true;
                                    int sleepCount = 0;
                                    do
                                    {
                                        if (this.MetaTrader.OrderSelect(t.Ticket, SelectMode.BY_TICKET) && this.MetaTrader.OrderClose(t.Ticket, t.Manager.TP2LotSize, this.MetaTrader.MarketInfo(this.MetaTrader.OrderSymbol(), InfoMode.BID), 4, Globals.CloseArrow))
                                        {
                                            t.Manager.TP2Executed = true;
                                            break;
                                        }
                                        Thread.Sleep(100);
                                        sleepCount++;
                                    } while (this.MetaTrader.GetLastError() == MetaTraderErrorCode.ERR_SERVER_BUSY && sleepCount < 5);
                                    t.Manager.TP2Executing = false;

                                    // Remove one rows from TP
                                    if (t.TP_1 == 0)
                                        t.TP_1 = t.OrderTakeProfit;
                                    else if (t.TP_2 == 0)
                                        t.TP_2 = t.OrderTakeProfit;
                                }
                                else if (t.Direction == TradeDirection.Sell
                                    && (this.MetaTrader.StringToPrice(t.Symbol, t.OrderOpenPrice) - tp2Pips)
                                    > this.MetaTrader.StringToPrice(t.Symbol, this.MetaTrader.MarketInfo(t.Symbol, InfoMode.ASK)))
                                {
                                    t.Manager.TP2Executing = true;
                                    int sleepCount = 0;
                                    do
                                    {
                                        if (this.MetaTrader.OrderSelect(t.Ticket, SelectMode.BY_TICKET) && this.MetaTrader.OrderClose(t.Ticket, t.Manager.TP2LotSize, this.MetaTrader.MarketInfo(this.MetaTrader.OrderSymbol(), InfoMode.ASK), 4, Globals.CloseArrow))
                                        {
                                            t.Manager.TP2Executed = true;
                                            break;
                                        }
                                        Thread.Sleep(100);
                                        sleepCount++;
                                    } while (this.MetaTrader.GetLastError() == MetaTraderErrorCode.ERR_SERVER_BUSY && sleepCount < 5);
                                    t.Manager.TP2Executing = false;
                                }
                            }
                            #endregion

                            #region Close trade when hitting TP1 (non absolute)
                            if ((t.Manager.UseTP1 && !t.Manager.TP1Executing && !t.Manager.TP1Executed))
                            {
                                // TP1 closes TP1LotSize with the same retry loop and leaves the
                                // TP_ fields untouched on both sides.
                                double tp1Pips = Globals.GetPriceAsPipsFromPrice(this.MetaTrader, t.Symbol, t.Manager.TP1PipsUpTrigger);
                                if (t.Direction == TradeDirection.Buy
                                    && (this.MetaTrader.StringToPrice(t.Symbol, t.OrderOpenPrice) + tp1Pips)
                                    < this.MetaTrader.StringToPrice(t.Symbol, this.MetaTrader.MarketInfo(t.Symbol, InfoMode.BID)))
                                {
                                    t.Manager.TP1Executing = true;
                                    int sleepCount = 0;
                                    do
                                    {
                                        if (this.MetaTrader.OrderSelect(t.Ticket, SelectMode.BY_TICKET) && this.MetaTrader.OrderClose(t.Ticket, t.Manager.TP1LotSize, this.MetaTrader.MarketInfo(this.MetaTrader.OrderSymbol(), InfoMode.BID), 4, Globals.CloseArrow))
                                        {
                                            t.Manager.TP1Executed = true;
                                            break;
                                        }
                                        Thread.Sleep(100);
                                        sleepCount++;
                                    } while (this.MetaTrader.GetLastError() == MetaTraderErrorCode.ERR_SERVER_BUSY && sleepCount < 5);
                                    t.Manager.TP1Executing = false;
                                }
                                else if (t.Direction == TradeDirection.Sell
                                    && (this.MetaTrader.StringToPrice(t.Symbol, t.OrderOpenPrice) - tp1Pips)
                                    > this.MetaTrader.StringToPrice(t.Symbol, this.MetaTrader.MarketInfo(t.Symbol, InfoMode.ASK)))
                                {
                                    t.Manager.TP1Executing = true;
                                    int sleepCount = 0;
                                    do
                                    {
                                        if (this.MetaTrader.OrderSelect(t.Ticket, SelectMode.BY_TICKET) && this.MetaTrader.OrderClose(t.Ticket, t.Manager.TP1LotSize, this.MetaTrader.MarketInfo(this.MetaTrader.OrderSymbol(), InfoMode.ASK), 4, Globals.CloseArrow))
                                        {
                                            t.Manager.TP1Executed = true;
                                            break;
                                        }
                                        Thread.Sleep(100);
                                        sleepCount++;
                                    } while (this.MetaTrader.GetLastError() == MetaTraderErrorCode.ERR_SERVER_BUSY && sleepCount < 5);
                                    t.Manager.TP1Executing = false;
                                }
                            }
                            #endregion

                            #region Trail Orders
                            // Trailing needs UseTrail with a positive TrailTrigger and a positive
                            // TrailingStop. It has no executed flag, so it can step the stop again
                            // on any later pass.
                            if (t.Manager.UseTrail && (t.Manager.TrailTrigger > 0 && t.Manager.TrailingStop > 0))
                            {
                                // A trade whose cached stop is 0 is never trailed. It must first
                                // get a stop, for example from breakeven or a stop move.
                                if (t.OrderStopLoss != 0)
                                {
                                    // Both settings become price distances. trailTrigger is how
                                    // far price must be from the open and from the current stop;
                                    // trailingStop is how far the stop moves in one step.
                                    double trailTrigger = Globals.GetPriceAsPipsFromPrice(this.MetaTrader, t.Symbol, t.Manager.TrailTrigger);
                                    double trailingStop = Globals.GetPriceAsPipsFromPrice(this.MetaTrader, t.Symbol, t.Manager.TrailingStop);
                                    // For a buy, the bid must be above open + trailTrigger and
                                    // also above the terminal's current stop + trailTrigger + one
                                    // point. Example: open 1.1000, stop 1.1000, trigger 0.0020,
                                    // point 0.00001, trailing 0.0010, bid 1.1025. Both 1.1020 and
                                    // 1.10201 are below 1.1025, so the stop moves to 1.1010. Sells
                                    // mirror this against the ask.
                                    if (t.Direction == TradeDirection.Buy
                                        && (this.MetaTrader.StringToPrice(t.Symbol, t.OrderOpenPrice) + trailTrigger)
                                        < this.MetaTrader.StringToPrice(t.Symbol, this.MetaTrader.MarketInfo(t.Symbol, InfoMode.BID))
                                        && (this.MetaTrader.StringToPrice(t.Symbol, this.MetaTrader.OrderStopLoss()) + trailTrigger + this.MetaTrader.MarketInfo(t.Symbol, InfoMode.POINT))
                                            < this.MetaTrader.StringToPrice(t.Symbol, this.MetaTrader.MarketInfo(t.Symbol, InfoMode.BID)))
                                    {
                                        // Validate correct Stop Loss setup for buy trades
                                        if (this.MetaTrader.StringToPrice(t.Symbol, t.OrderStopLoss) <= t.OrderOpenPrice)
                                        {
                                            // A buy is trailed only while the trade's cached stop
                                            // is at or below its open price; a sell only while it
                                            // is at or above.
                                            if (this.MetaTrader.OrderSelect(ticket, SelectMode.BY_TICKET))
                                            {
                                                double orderStoploss = this.MetaTrader.OrderStopLoss();
                                                // The new stop is the terminal's current stop plus
                                                // trailingStop. Each step moves the stop by a fixed
                                                // amount; it does not place it a set distance behind
                                                // the bid.
                                                bool success1 = this.MetaTrader.OrderModify(
                                                            t.Ticket,
                                                            this.MetaTrader.OrderOpenPrice(),
                                                            this.MetaTrader.OrderStopLoss() + trailingStop,
                                                            this.MetaTrader.OrderTakeProfit(),
                                                            DateTime.MinValue);
                                                if (success1)
                                                {
                                                    int err = this.MetaTrader.GetLastError();
                                                    orderStoploss = this.MetaTrader.OrderStopLoss();
                                                }
                                                else
                                                {
                                                    int err = this.MetaTrader.GetLastError();
                                                }
                                            }
                                        }
                                    }
                                    else if (t.Direction == TradeDirection.Sell
                                        && (this.MetaTrader.StringToPrice(t.Symbol, t.OrderOpenPrice) - trailTrigger)
                                        > this.MetaTrader.StringToPrice(t.Symbol, this.MetaTrader.MarketInfo(t.Symbol, InfoMode.ASK))
                                        && (this.MetaTrader.StringToPrice(t.Symbol, this.MetaTrader.OrderStopLoss()) - trailTrigger - this.MetaTrader.MarketInfo(t.Symbol, InfoMode.POINT))
                                          > this.MetaTrader.StringToPrice(t.Symbol, this.MetaTrader.MarketInfo(t.Symbol, InfoMode.ASK)))
                                    {
                                        // Validate correct Stop Loss setup for sell trades
                                        if (this.MetaTrader.StringToPrice(t.Symbol, t.OrderStopLoss) >= t.OrderOpenPrice)
                                        {
                                            if (this.MetaTrader.OrderSelect(ticket, SelectMode.BY_TICKET))
                                            {
                                                double orderStoploss = this.MetaTrader.OrderStopLoss();
                                                // Sell step: the stop moves down from its current
                                                // terminal value by trailingStop.
                                                bool success1 = this.MetaTrader.OrderModify(
                                                        t.Ticket,
                                                        this.MetaTrader.OrderOpenPrice(),
                                                        this.MetaTrader.OrderStopLoss() - trailingStop,
                                                        this.MetaTrader.OrderTakeProfit(),
                                                        DateTime.MinValue);
                                                if (success1)
                                                {
                                                    int err = this.MetaTrader.GetLastError();
                                                    orderStoploss = this.MetaTrader.OrderStopLoss();
                                                }
                                                else
                                                {
                                                    int err = this.MetaTrader.GetLastError();
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                            #endregion

                        }
                    }
                }
                } catch (Exception ex) { if (this.bConnected) HandleException(MethodBase.GetCurrentMethod(), ex, "", ""); }
                // The pass repeats every 2 seconds for as long as this is the session's manager
                // (RootManager's).
                Thread.Sleep(2000);
            } while (RootManager.Instance.DataManager == this);
        }
        #endregion

        /// <summary>
        /// This function upates an open tradelist
        /// </summary>
        public bool Update(int ticketNumber, bool resetOnDelete)
        {
            // Nothing changes when the ticket cannot be selected or the order is still open. Only
            // a closed order that is found in TradeList is removed.
            if (this.MetaTrader.OrderSelect(ticketNumber, SelectMode.BY_TICKET))
            {
                DateTime dtClosed = this.MetaTrader.OrderCloseTime();
                if (dtClosed != DateTime.MinValue)
                {
                    // The Trade is looked up before removal because its Symbol and OrderOpenPrice
                    // are needed to remove its SymbolSummary entry. A ticket that is missing from
                    // TradeList, or listed more than once, gives null, and nothing is removed.
                    Trade t = this.GetTradeByTicket(ticketNumber);
                    if (t != null)
                    {
                        // Remove TicketBySymbolListCollection
                        this._TicketsBySymbol.RemoveItemByTicket(t);

                        // Remove by Ticket Number
                        this.TradeList.RemoveItemByTicket(ticketNumber, "the order is closed");
                        
                        // Remove SymbolSummary
                        this._SymbolSummaries.Remove(t.Symbol, t.OrderOpenPrice);
                    }
                }
            }

            // Returns true in every case, so the result does not tell whether anything was
            // removed.
            return true;
        }

        #region Open Order Methods ( Ticket )

        /// <summary>
        /// Raised through OnCompleted once for each performed trade action. The args carry the
        /// action and the exception given to TradeAction_Completed, and this DataManager is the
        /// sender.
        /// </summary>
        public event EventHandler<TradeActions.TradeActionCompletedEventArgs> Completed;

        #region Open One Order With One TP
        /// <summary>
        /// Builds an OpenTradeAction without a trade manager.
        /// </summary>
        public void Open(int magicNumber,
            string symbol,
            Op orderType,
            double lotSize,
            double openPrice,
            double stopLoss,
            double takeProfit,
            bool useTradeManager)
        {
            // An openPrice of 0 is replaced by the symbol's current MarketInfo value, in the mode
            // GetOpenPriceMode picks for orderType.
            if (openPrice == 0)
                openPrice = this.MetaTrader.MarketInfo(symbol, this.MetaTrader.GetOpenPriceMode(orderType));

            // Perfrom trade action
            this.PerformTradeAction(new TradeActions.OpenTradeAction(this.MetaTrader, magicNumber, symbol, orderType, lotSize, openPrice, stopLoss, takeProfit));
        }
        #endregion

        #region Open One Order With One Manager
        /// <summary>
        /// Same as the overload above, except that tradeManagerSettings is passed into the
        /// OpenTradeAction.
        /// </summary>
        public void Open(int magicNumber,
            string symbol,
            Op orderType,
            double lotSize,
            double openPrice,
            double stopLoss,
            double takeProfit,
            bool useTradeManager,
            TradeManager tradeManagerSettings)
        {
            if (openPrice == 0)
                openPrice = this.MetaTrader.MarketInfo(symbol, this.MetaTrader.GetOpenPriceMode(orderType));

            // Perfrom trade action
            this.PerformTradeAction(new TradeActions.OpenTradeAction(this.MetaTrader, magicNumber, symbol, orderType, lotSize, openPrice, stopLoss, takeProfit, tradeManagerSettings));
        }
        #endregion

        // Open with OpenPrice because pending orders are used instead of market execution
        #region Open One Order With Magic Number
        public void Open(int magicNumber,
            string symbol,
            Op orderType,
            double lotSize,
            double openPrice,
            double stopLoss,
            double takeProfit)
        {
            // Any nonzero openPrice is passed through untouched, so a pending order keeps the
            // caller's level; only 0 falls back to the market value.
            if (openPrice == 0)
            {
                openPrice = this.MetaTrader.MarketInfo(symbol, this.MetaTrader.GetOpenPriceMode(orderType));
            }
            
            // Perfrom trade action
            this.PerformTradeAction(new TradeActions.OpenTradeAction(this.MetaTrader, magicNumber, symbol, orderType, lotSize, openPrice, stopLoss, takeProfit));
        }
        #endregion

        #endregion

        #region Public Methods

        #region ExecuteSql
        /// <summary>
        /// Runs the SQL text through LINQ to SQL ExecuteCommand and returns the number of rows it
        /// changed, read before the context is disposed.
        /// </summary>
        public object ExecuteSql(StringBuilder sqlString)
        {
            object obj;

            // Create DB connection
            using (var DataContext = new DataContext(Globals.ConnString()))
            {
                // ExecuteCommand returns an int, which is boxed into obj. The using block disposes
                // the context before the value is returned.
                obj = DataContext.ExecuteCommand(sqlString.ToString());
            }

            return obj;
        }
        #endregion

        #endregion

        #region Perform Trade Actions

        #region Perform Trade Action
        /// <summary>
        /// Overload used by all three Open methods; it passes false for checkTradeContext.
        /// </summary>
        private void PerformTradeAction(TradeActions.TradeAction tradeAction)
        {
            this.PerformTradeAction(tradeAction, false);
        }

        /// <summary>
        /// The completion handler is attached before the action is performed, so a completion
        /// raised during RaiseCompleted still reaches Completed.
        /// </summary>
        private void PerformTradeAction(TradeActions.TradeAction tradeAction, bool checkTradeContext)
        {
            tradeAction.Completed += new TradeActions.TradeActionCompletedEventHandler(this.TradeAction_Completed);
            tradeAction.RaiseCompleted();
        }
        #endregion

        #region TradeAction_Completed
        /// <summary>
        /// Links the action's own completion delegate to the DataManager event: the sender action
        /// and the exception are packed into TradeActionCompletedEventArgs and handed to
        /// OnCompleted.
        /// </summary>
        private void TradeAction_Completed(TradeActions.TradeAction sender, Exception exception)
        {
            this.OnCompleted(new TradeActions.TradeActionCompletedEventArgs(sender, exception));
        }
        #endregion

        #endregion

        #region Account Fields

        /// <summary>
        /// Returns false, leaving accountCurrency as it was, while the terminal reports an empty
        /// currency string.
        /// </summary>
        public bool CheckServerCurrency()
        {
            // If a currency check was unseccessful perform it the next time GetAccountSummary is called
            if (this.MetaTrader.AccountCurrency() == "")
            {
                return false;
            }

            // Enum.Parse is case-sensitive here and throws ArgumentException when the terminal's
            // currency text is not a member name of enAccountCurrency. GetAccountSummary converts
            // through Globals.GetCurrencyByCurrencyString instead.
            this.accountCurrency = (enAccountCurrency)Enum.Parse(typeof(enAccountCurrency), this.MetaTrader.AccountCurrency());
            return true;
        }
        #endregion

        #region Account Summary

        # region Get Account Summary
        /// <summary>
        /// Sets the same accountCurrency field as CheckServerCurrency, through a different
        /// conversion. It returns false and changes nothing while the terminal reports no currency.
        /// </summary>
        public bool GetAccountSummary()
        {
            // If a currency check was unseccessful perform it the next time GetAccountSummary is called
            if (this.MetaTrader.AccountCurrency() == "")
            {
                return false;
            }

            this.accountCurrency = Globals.GetCurrencyByCurrencyString(this.MetaTrader.AccountCurrency());
            return true;
        }
        #endregion

        #endregion

        #region Constructors

        /// <summary>
        /// The setup order matters: TradeList and the symbol collections are created before the
        /// thread starts, because the monitor's first pass iterates TradeList at once.
        /// </summary>
        public DataManager(MetaTraderApi.MetaTrader metaTrader)
        {
            this._MetaTrader = metaTrader;

            // The terminal's client process ID is read, handed back to SetMT4State and
            // SetClientPid, and kept in metaTraderProcessID.
            this.metaTraderProcessID = this.MetaTrader.GetClientPid();
            this.MetaTrader.SetMT4State(this.metaTraderProcessID);
            this.MetaTrader.SetClientPid(this.metaTraderProcessID);

            this.TradeList = new TradeList();
            this._TicketsBySymbol = new TicketBySymbolListCollection();
            this._SymbolSummaries = new SymbolSummaryCollection();

            // Begin monitoring open tickets
            Thread th = new Thread(this.MonitorOpenTicketsThread);
            // The thread runs at lowest priority and in the background, so it does not keep the
            // process alive. Its loop condition is first tested after one pass and a 2-second
            // sleep, so this instance must be set as RootManager.Instance.DataManager by then or
            // the thread ends.
            th.Priority = ThreadPriority.Lowest;
            th.IsBackground = true;
            th.Start();
        }
        #endregion

        #region Open Tickets
        #region GetOpenTicketCount
        /// <summary>
        /// Counts by building the full list through GetOpenTickets, so it moves the terminal's
        /// selected order in the same way.
        /// </summary>
        public int GetOpenTicketCount()
        {
            return this.GetOpenTickets().Count;
        }
        #endregion

        #region GetOpenTickets
        /// <summary>
        /// Reads the terminal's trade pool by position instead of TradeList, so orders this
        /// DataManager does not track are returned too. Each OrderSelect moves the terminal's
        /// selection, so a caller that depends on an earlier OrderSelect must select again
        /// afterwards.
        /// </summary>
        public Collection<int> GetOpenTickets()
        {
            Collection<int> tickets = new Collection<int>();
            // Walks positions from OrdersTotal() - 1 down to 0, so tickets are added last position
            // first. With 3 orders, positions 2, 1 and 0 are visited. A position that cannot be
            // selected, or whose close time is set, is skipped.
            for (int i = this.MetaTrader.OrdersTotal() - 1; i >= 0; i--)
            {
                if (this.MetaTrader.OrderSelect(i, SelectMode.BY_POS, PoolMode.TRADES)
                    && this.MetaTrader.OrderCloseTime() == DateTime.MinValue)
                {
                    tickets.Add(this.MetaTrader.OrderTicket());
                }
            }

            return tickets;
        }
        #endregion
        #endregion

        #region ManagedOrderList
        #region ManagedOrderList Member
        /// <summary>
        /// Backed by _ActiveTickets. The setter replaces the whole list, which the monitor thread
        /// iterates every two seconds.
        /// </summary>
        public TradeList TradeList { get { return this._ActiveTickets; } set { this._ActiveTickets = value; } }
        #endregion

        #region GetManagedOrder
        /// <summary>
        /// Forwards with resetOnDelete set to true.
        /// </summary>
        public Trade GetTradeByTicket(int ticketNumber)
        {
            return this.GetTradeByTicket(ticketNumber, true);
        }

        public Trade GetTradeByTicket(int ticketNumber, bool resetOnDelete)
        {
            // Returns a trade only when exactly one entry has this ticket; no match or duplicates
            // give null. Count and then Single walk the list twice.
            if (this.TradeList.Count(delegate(Trade t) { return t.Ticket == ticketNumber; }) == 1)
            {                
                return this.TradeList.Single(delegate(Trade t) { return t.Ticket == ticketNumber; });
            }

            return null;
        }

        /// <summary>
        /// Returns all the tickets for tickets with symbol
        /// </summary>
        public Collection<Trade> GetTradesBySymbol(string symbol)
        {
            // Fetch updated tickets from metatrader
            this.RefreshOpenTrades();

            // Symbols are compared case-insensitively through ToLower, so "eurusd" matches
            // "EURUSD". The count only decides whether to run the filter. With no match the result
            // is an empty collection, never null.
            int query = this.TradeList.Count(delegate(Trade t) { return t.Symbol.ToLower() == symbol.ToLower(); });
            Collection<Trade> tTickets = new Collection<Trade>();

            if (query > 0)
            {
                // Fetch all tickets
                var expression = this.TradeList
                        .Where(delegate(Trade t) { return t.Symbol.ToLower() == symbol.ToLower(); }
                    );

                // Copy tickets to collection
                foreach (var t in expression)
                {
                    tTickets.Add(t);
                }
            }

            return tTickets;
        }
        #endregion
        #endregion

        #region Consolidated Lot Size

        #region GetConsolidatedLotSize
        /// <summary>
        /// Sums LotSize over every trade in TradeList whose Symbol equals symbol exactly,
        /// case-sensitive unlike GetTradesBySymbol. Example: trades of 0.3 and 0.2 lots give 0.5;
        /// no match gives 0. No refresh runs first, so the sum reflects TradeList as it stands.
        /// </summary>
        public double GetConsolidatedLotSize(string symbol)
        {
            double lotSize = 0;

            var expression = this.TradeList
                .Where(delegate(Trade t) { return t.Symbol == symbol; }
            );

            foreach (var t in expression)
            {
                lotSize = lotSize + t.LotSize;
            }

            return lotSize;
        }
        #endregion

        #endregion

        #region // Account Summary Section
        public Collection<int> GetTickets()
        {
            var expression = (from osOrder in new DataContext(Globals.ConnString()).GetTable<GARRATOR.Base.Data.AccountEntity>()
                              where osOrder.AccountID == this.MetaTrader.AccountNumber()
                              select osOrder);
            return null;
        }

        /// <summary>
        /// Matches rows whose BrokerName equals the terminal's AccountServer value. The row is
        /// returned only when exactly one matches; no rows or several rows give null.
        /// </summary>
        public GARRATOR.Base.Data.AccountEntity GetAccountEntityByAccountName(string accountName)
        {
            var expression = (from osOrder in new DataContext(Globals.ConnString()).GetTable<GARRATOR.Base.Data.AccountEntity>()
                              where osOrder.BrokerName == this.MetaTrader.AccountServer()
                              select osOrder);

            // Count and Single each run their own query against the database.
            if (expression.Count<GARRATOR.Base.Data.AccountEntity>() == 1)
            {
                return expression.Single<GARRATOR.Base.Data.AccountEntity>();
            }

            return null;
        }

        /// <summary>
        /// Uses the same one-row rule as above, keyed on AccountID.
        /// </summary>
        public GARRATOR.Base.Data.AccountEntity GetAccountEntityByAccountID(int AccountID)
        {
            var expression = (from osOrder in new DataContext(Globals.ConnString()).GetTable<GARRATOR.Base.Data.AccountEntity>()
                              where osOrder.AccountID == AccountID
                              select osOrder);

            if (expression.Count<GARRATOR.Base.Data.AccountEntity>() == 1)
            {
                return expression.Single<GARRATOR.Base.Data.AccountEntity>();
            }

            return null;
        }

        /// <summary>
        /// Returns null, not an empty collection, when the table has no rows. Otherwise every row
        /// is copied into a new collection.
        /// </summary>
        public Collection<GARRATOR.Base.Data.AccountEntity> GetAccountEntities()
        {
            
            var expression = (from osOrder in new DataContext(Globals.ConnString()).GetTable<GARRATOR.Base.Data.AccountEntity>()
                              select osOrder);

            // Count issues one query, and the foreach issues a second one to read the rows.
            if (expression.Count() > 0)
            {
                Collection<GARRATOR.Base.Data.AccountEntity> accountEntitries = new Collection<GARRATOR.Base.Data.AccountEntity>();
                foreach (GARRATOR.Base.Data.AccountEntity entity in expression)
                {
                    accountEntitries.Add(entity);
                }

                return accountEntitries;
            }

            return null;
        }

        public void CloseTicket(int TicketID)
        {
            var expression = from osOrder in new DataContext(Globals.ConnString()).GetTable<GARRATOR.Base.Data.TicketEntity>()
                             where osOrder.Ticket == TicketID
                             select osOrder;
        }
        #endregion

        /// <summary>
        /// Copies orders from the terminal's history pool into TicketHistoryEntity rows for
        /// Settings.Instance.ConnectedAccountID, skipping tickets already stored for that account.
        /// The account columns on each row are read when the row is inserted, not when the order
        /// closed. All new rows go in with one SubmitChanges at the end, so an exception while
        /// building any row means nothing is inserted.
        /// </summary>
        public void InsertHistory()
        {
            using (DataContext dataContext = new DataContext(Globals.ConnString()))
            {
                // The account's existing rows are loaded into memory once and compared by
                // TicketNumber against each history order.
                var entries = (from s in dataContext.GetTable<GARRATOR.Base.Data.TicketHistoryEntity>()
                               where s.AccountID == Settings.Instance.ConnectedAccountID
                               select s).ToList();

                // With an empty history pool, nothing is submitted.
                if (this.MetaTrader.OrdersHistoryTotal() > 0)
                {
                    // Public instance fields of the terminal object's runtime type; they are
                    // scanned by name further on for the ACCOUNT_* values.
                    FieldInfo[] fields = this.MetaTrader.GetType().GetFields(BindingFlags.Public | BindingFlags.Instance);
                    // Called to set accountCurrency from the terminal. If the currency text is not
                    // a member name, Enum.Parse throws and no rows are inserted.
                    bool check = this.CheckServerCurrency();

                    bool accountSet = false;

                    // Walks history positions from last to first, selecting each in the HISTORY
                    // pool. Positions that fail to select are skipped.
                    for (int i = this.MetaTrader.OrdersHistoryTotal() - 1; i >= 0; i--)
                    {
                        if (this.MetaTrader.OrderSelect(i, SelectMode.BY_POS, PoolMode.HISTORY))
                        {
                            // A ticket that matches any loaded row is skipped. Rows queued during
                            // this run are not added to entries.
                            if (entries != null && entries.Count > 0)
                            {
                                bool skip = false;
                                foreach (GARRATOR.Base.Data.TicketHistoryEntity dbHist in entries)
                                {
                                    if (dbHist.TicketNumber == this.MetaTrader.OrderTicket())
                                        skip = true;
                                }

                                if (skip == true)
                                    continue;
                            }

                            // Order values come from the selected history order; Direction holds
                            // the OrderType value as an int.
                            TicketHistoryEntity entry = new TicketHistoryEntity()
                            {
                                Symbol = this.MetaTrader.OrderSymbol(),
                                AccountBalance = Convert.ToDecimal(this.MetaTrader.AccountBalance()),
                                AccountCurrency = this.MetaTrader.AccountCurrency(),
                                AccountEquity = Convert.ToDecimal(this.MetaTrader.AccountEquity()),
                                AccountFreeMargin = Convert.ToDecimal(this.MetaTrader.AccountFreeMargin()),
                                AccountID = Settings.Instance.ConnectedAccountID,
                                AccountLeverage = this.MetaTrader.AccountLeverage(),
                                AccountMargin = Convert.ToDecimal(this.MetaTrader.AccountMargin()),
                                AccountProfit = Convert.ToDecimal(this.MetaTrader.AccountProfit()),

                                Comment = this.MetaTrader.OrderComment(),
                                Commission = Convert.ToDecimal(this.MetaTrader.OrderCommission()),
                                CloseDateTime = this.MetaTrader.OrderCloseTime(),
                                ClosePrice = this.MetaTrader.OrderClosePrice(),
                                Expiration = this.MetaTrader.OrderExpiration(),
                                LotSize = this.MetaTrader.OrderLots(),
                                MagicNumber = this.MetaTrader.OrderMagicNumber(),
                                OpenDateTime = this.MetaTrader.OrderOpenTime(),
                                OpenPrice = this.MetaTrader.OrderOpenPrice(),
                                Profit = Convert.ToDecimal(this.MetaTrader.OrderProfit()),
                                StopLossPrice = this.MetaTrader.OrderStopLoss(),
                                Swap = Convert.ToDecimal(this.MetaTrader.OrderSwap()),
                                TicketNumber = this.MetaTrader.OrderTicket(),
                                Direction = (int)this.MetaTrader.OrderType(),
                                TakeProfitPrice = this.MetaTrader.OrderTakeProfit()
                            };

                            // Metatrader Specific data start
                            if (!accountSet)
                            {
                                // Only the first row built in this run gets the ACCOUNT_* values.
                                // accountSet stops later rows from reading them, so those rows
                                // keep the entity's defaults.
                                foreach (FieldInfo fi in fields)
                                {
                                    // Each GetValue result is unboxed as a double before
                                    // conversion to decimal, so a field that does not hold a
                                    // double throws InvalidCastException. ACCOUNT_NAME is read as
                                    // a string.
                                    if (fi.Name == "ACCOUNT_COMMISSION")
                                        entry.AccountCommission = (decimal)(double)fi.GetValue(this.MetaTrader);
                                    if (fi.Name == "ACCOUNT_CREDIT")
                                        entry.AccountCredit = (decimal)(double)fi.GetValue(this.MetaTrader);
                                    if (fi.Name == "ACCOUNT_NAME")
                                        entry.AccountName = (string)fi.GetValue(this.MetaTrader);
                                    if (fi.Name == "ACCOUNT_STOPOUT_LEVEL")
                                        entry.AccountStopoutLevel = (decimal)(double)fi.GetValue(this.MetaTrader);
                                    if (fi.Name == "ACCOUNT_STOPOUT_MODE")
                                        entry.AccountStopoutMode = (decimal)(double)fi.GetValue(this.MetaTrader);
                                    if (fi.Name == "ACCOUNT_TRADE_ALLOWED")
                                        entry.AccountTradeAllowed = (decimal)(double)fi.GetValue(this.MetaTrader);
                                    if (fi.Name == "ACCOUNT_TRADE_EXPERT")
                                        entry.AccountTradeExpert = (decimal)(double)fi.GetValue(this.MetaTrader);
                                }

                                accountSet = true;
                            }

                            // A Symbol is built for each row from the order's symbol, to fill the
                            // break-even points, pip value and tick value as decimals.
                            Symbol symbol = new Symbol(this.MetaTrader, this.MetaTrader.OrderSymbol());
                            entry.BreakEven = Convert.ToDecimal(symbol.BreakEvenPoints);
                            entry.PipValue = Convert.ToDecimal(symbol.PipValue);
                            entry.TickValue = Convert.ToDecimal(symbol.TickValue);

                            // Magic numbers from 100001000 upward carry manager data in the
                            // comment. The text before the first space (the whole comment when it
                            // has none) is treated as the take-profit tag.
                            if (this.MetaTrader.OrderMagicNumber() >= 100001000)
                            {
                                string strTakeProfits = this.MetaTrader.OrderComment().Split(' ')[0];

                                if (!string.IsNullOrEmpty(strTakeProfits))
                                {
                                    // The first character picks the target: p, s, l or t. The rest
                                    // is parsed by Convert.ToDecimal under the current culture.
                                    // Example: comment "p1.2345 x" gives PrimaryTakeProfit 1.2345.
                                    // A one-character tag, or one starting with another letter,
                                    // sets nothing. Text that is not a number throws
                                    // FormatException and stops the whole batch.
                                    if (strTakeProfits.Length > 1 && strTakeProfits.Substring(0, 1).Equals("p")) // primary
                                        entry.PrimaryTakeProfit = Convert.ToDecimal(strTakeProfits.Substring(1, strTakeProfits.Length - 1));
                                    if (strTakeProfits.Length > 1 && strTakeProfits.Substring(0, 1).Equals("s")) // secondary
                                        entry.SecondaryTakeProfit = Convert.ToDecimal(strTakeProfits.Substring(1, strTakeProfits.Length - 1));
                                    if (strTakeProfits.Length > 1 && strTakeProfits.Substring(0, 1).Equals("l")) // limit
                                        entry.LimitTakeProfit = Convert.ToDecimal(strTakeProfits.Substring(1, strTakeProfits.Length - 1));
                                    if (strTakeProfits.Length > 1 && strTakeProfits.Substring(0, 1).Equals("t")) // terciary
                                        entry.TerciaryTakeProfit = Convert.ToDecimal(strTakeProfits.Substring(1, strTakeProfits.Length - 1));
                                }

                                // Parse trade manager comment
                                TradeManager tradeManager = new TradeManager(this.MetaTrader.OrderComment());

                                // Set trade standard
                                entry.TradeStandard = (decimal)tradeManager.TradeStandard;

                                // Beakeven at point value
                                entry.BEAtPips = tradeManager.BEAtPips;
                                entry.UseBEFlag = tradeManager.UseBE;

                                // Stop move points
                                entry.StopMovePips1 = tradeManager.StopMoveTrigger1;
                                // StopMovePips1 and StopMovePips2 receive the StopMoveTrigger
                                // values parsed from the comment.
                                entry.StopMovePips2 = tradeManager.StopMoveTrigger2;

                                // TP3 lot size and pips
                                entry.TP3LotSize = tradeManager.TP3LotSize;
                                entry.TP3PipsUpTrigger = tradeManager.TP3PipsUpTrigger;

                                // TP2 lot size and pips
                                entry.TP2LotSize = tradeManager.TP2LotSize;
                                entry.TP2PipsUpTrigger = tradeManager.TP2PipsUpTrigger;

                                // TP1 lot size and pips
                                entry.TP1LotSize = tradeManager.TP1LotSize;
                                entry.TP1PipsUpTrigger = tradeManager.TP1PipsUpTrigger;

                                // Trailing stop points
                                entry.TrailingStop = tradeManager.TrailingStop;
                                entry.TrailTrigger = tradeManager.TrailTrigger;
                            }
                            // Metatrader Specific data end

                            dataContext.GetTable<GARRATOR.Base.Data.TicketHistoryEntity>().InsertOnSubmit(entry);
                        }
                    }

                    dataContext.SubmitChanges();
                }
            }

        }

        /// <summary>
        /// Every column except the three system symbol fields is read from the terminal's currently
        /// selected order and account, not from trade. The caller must therefore select trade's
        /// order first, and trade.Manager and its Symbol must be set.
        /// </summary>
        public void InsertTicket(Trade trade)
        {
            using (DataContext dataContext = new DataContext(Globals.ConnString()))
            {
                TicketEntity entity = new TicketEntity()
                {
                    AccountID = this.MetaTrader.AccountNumber(),
                    Ticket = this.MetaTrader.OrderTicket(),
                    MagicNumber = this.MetaTrader.OrderMagicNumber(),
                    BrokerSymbol = this.MetaTrader.OrderSymbol(),
                    SystemSymbol = trade.Manager.Symbol.FxBaseName,
                    SystemQuote = trade.Manager.Symbol.FxQuoteName,
                    IsCrossCurrency = trade.Manager.Symbol.IsCrossCurrency
                };

                // Inserted and submitted at once; each call adds a new row.
                dataContext.GetTable<GARRATOR.Base.Data.TicketEntity>().InsertOnSubmit(entity);
                dataContext.SubmitChanges();
            }
        }

        // Internal Order History Section Backup
        public void InsertInternalOrderHistory(Trade trade)
        {
            // Inserts the TicketHistoryEntity held by the trade's manager as it is, with its own
            // context and submit.
            using (DataContext dataContext = new DataContext(Globals.ConnString()))
            {
                dataContext.GetTable<GARRATOR.Base.Data.TicketHistoryEntity>().InsertOnSubmit(trade.Manager.TicketHistory);
                dataContext.SubmitChanges();
            }
        }

        #region System Methods

        /// <summary>
        /// Returns the enum member's name; for example, enAccountCurrency.USD gives "USD".
        /// </summary>
        public string CurrencyToString(enAccountCurrency escurr)
        {
            return escurr.ToString();
        }
        #endregion

        #region Events

        #region OnCompleted
        /// <summary>
        /// Raises Completed with this DataManager as the sender; with no subscribers the args are
        /// dropped. The method is virtual, so a derived class can intercept the notification or add
        /// to it.
        /// </summary>
        protected virtual void OnCompleted(TradeActions.TradeActionCompletedEventArgs e)
        {
            if (this.Completed != null)
            {
                this.Completed(this, e);
            }
        }
        #endregion

        #endregion

        #region Account Field Members

        /// <summary>
        /// Client process ID read from the terminal in the constructor.
        /// </summary>
        private int metaTraderProcessID = 0;
        /// <summary>
        /// Stays USD until CheckServerCurrency or GetAccountSummary reads a non-empty currency from
        /// the terminal.
        /// </summary>
        private enAccountCurrency accountCurrency = enAccountCurrency.USD;

        #endregion
    }
}
