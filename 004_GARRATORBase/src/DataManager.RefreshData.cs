/*
 * Polls the MetaTrader terminal once per call, copies its state into the stored account, then
 * checks the mandate's floating loss and profit thresholds. Each refresh updates the server time
 * and open trades, and optionally closed trades. It then compares balance, profit, margin, free
 * margin, equity, account number, broker, name and currency with the terminal, writing only what
 * differs and notifying any attached handler. All handlers are posted through the SyncManager with
 * BeginInvoke rather than called directly. When a threshold is crossed, close or partial-close
 * actions for active tickets are queued, and a shared timestamp keeps triggers at least 10 seconds
 * apart.
 */
using MetaTraderApi;
using System;
using Microsoft.VisualBasic;
namespace GARRATOR.Base
{
    public partial class DataManager
    {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void RefreshData()
        {
            string symbol;
            double totalRisk;
            double minLot;
            double closeLots;
            double closeFactor;

            // Leaves before any state is touched when ePtPJAAMG(140) returns false, so nothing
            // below runs and no handler is posted.
            if (!ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.ePtPJAAMG(140))
            {
                return;
            }
            symbol = (string)GetChartSymbol(_MetaTrader);
            // ServerTime follows the open time of the chart symbol's current (index 0) one-minute
            // bar, and is rewritten only when DatesDiffer reports a difference.
            if (DatesDiffer(ServerTime, GetBarTime(_MetaTrader, symbol, Timeframe.M1, 0)))
            {
                ServerTime = GetBarTime(_MetaTrader, symbol, Timeframe.M1, 0);
            }
            // Open trades are refreshed before any handler is posted, so DataRefreshed, the
            // position count and the close loops below all see the current ticket set.
            RefreshOpenTrades();
            // Closed-trade processing needs both a non-zero account number and the debug flag; an
            // account number of 0 skips it.
            if (GetAccountNumber(Account) != 0)
            {
                if (((Settings)GetSettings()).Debug_ProcessClosedTrades)
                {
                    ProcessClosedTrades();
                }
            }
            if (_DataRefreshed != null)
            {
                ((SyncManager)GetSyncManager()).BeginInvoke(_DataRefreshed, new object[0]);
            }
            ((SyncManager)GetSyncManager()).BeginInvoke(new Action(_ActiveTickets.CommitMirrorChanges), new object[0]);
            if (((Settings)GetSettings()).Debug_UseRisk)
            {
                // The risk handler is posted only when the total changes, for example from 2.5 to
                // 3.0, and not on every poll that returns an equal value.
                totalRisk = GetTotalRisk();
                if (dTotalRiskPercent != totalRisk)
                {
                    dTotalRiskPercent = totalRisk;
                    if (TotalRiskPercentChanged != null)
                    {
                        ((SyncManager)GetSyncManager()).BeginInvoke(TotalRiskPercentChanged, new object[] { dTotalRiskPercent });
                    }
                }
            }
            if (((Settings)GetSettings()).Debug_AccountBalances)
            {
                // Each of the five account figures follows one pattern: compare the stored value
                // with the terminal, store the terminal value, then post the handler with the
                // value read back from the stored account.
                if (GetAccountBalance(_Account) != GetTerminalBalance(_MetaTrader))
                {
                    SetAccountBalance(_Account, GetTerminalBalance(_MetaTrader));
                    if (_BalanceChanged != null)
                    {
                        ((SyncManager)GetSyncManager()).BeginInvoke(_BalanceChanged, new object[] { GetAccountBalance(_Account) });
                    }
                }
                if (GetAccountProfit(_Account) != GetTerminalProfit(_MetaTrader))
                {
                    SetAccountProfit(_Account, GetTerminalProfit(_MetaTrader));
                    // This handler also receives the GetFloatingAccountPercent value of the stored
                    // account alongside the new figure.
                    if (_ProfitChanged != null)
                    {
                        ((SyncManager)GetSyncManager()).BeginInvoke(_ProfitChanged, new object[] { GetAccountProfit(_Account), GetFloatingAccountPercent(_Account) });
                    }
                }
                if (GetAccountMargin(_Account) != GetTerminalMargin(_MetaTrader))
                {
                    SetAccountMargin(_Account, GetTerminalMargin(_MetaTrader));
                    if (_AccountMarginChanged != null)
                    {
                        ((SyncManager)GetSyncManager()).BeginInvoke(_AccountMarginChanged, new object[] { GetAccountMargin(_Account) });
                    }
                }
                if (GetAccountFreeMargin(_Account) != GetTerminalFreeMargin(_MetaTrader))
                {
                    SetAccountFreeMargin(_Account, GetTerminalFreeMargin(_MetaTrader));
                    if (_FreeMarginChanged != null)
                    {
                        ((SyncManager)GetSyncManager()).BeginInvoke(_FreeMarginChanged, new object[] { GetAccountFreeMargin(_Account) });
                    }
                }
                // Equity is checked after free margin, so the EquityChanged handler receives the
                // free margin just stored in this same pass.
                if (GetAccountEquity(_Account) != GetTerminalEquity(_MetaTrader))
                {
                    SetAccountEquity(_Account, GetTerminalEquity(_MetaTrader));
                    if (EquityChanged != null)
                    {
                        ((SyncManager)GetSyncManager()).BeginInvoke(EquityChanged, new object[] { GetAccountEquity(_Account), GetAccountFreeMargin(_Account) });
                    }
                }
                // A switch of account is detected only when the stored number is non-zero. These
                // handlers get the terminal's figures directly, and the stored number is
                // overwritten last so that OnAccountChanged receives both the old and the new
                // number.
                if (GetAccountNumber(_Account) != GetTerminalAccountNumber(_MetaTrader) && GetAccountNumber(_Account) != 0)
                {
                    OnAccountChanged(GetAccountNumber(_Account), GetTerminalAccountNumber(_MetaTrader));
                    if (_BalanceChanged != null)
                    {
                        ((SyncManager)GetSyncManager()).BeginInvoke(_BalanceChanged, new object[] { GetTerminalBalance(_MetaTrader) });
                    }
                    if (_ProfitChanged != null)
                    {
                        ((SyncManager)GetSyncManager()).BeginInvoke(_ProfitChanged, new object[] { GetTerminalProfit(_MetaTrader), GetFloatingAccountPercent(_Account) });
                    }
                    if (OpenPositionsCountChanged != null)
                    {
                        ((SyncManager)GetSyncManager()).BeginInvoke(OpenPositionsCountChanged, new object[] { GetTradeCount(_ActiveTickets) });
                    }
                    if (_AccountMarginChanged != null)
                    {
                        ((SyncManager)GetSyncManager()).BeginInvoke(_AccountMarginChanged, new object[] { GetTerminalMargin(_MetaTrader) });
                    }
                    SetAccountNumber(_Account, GetTerminalAccountNumber(_MetaTrader));
                }
                if (!ObjectsEqual(GetAccountBrokerName(_Account), GetTerminalCompany(_MetaTrader)))
                {
                    SetAccountBrokerName(_Account, GetTerminalCompany(_MetaTrader));
                }
                if (!ObjectsEqual(GetAccountName(_Account), GetTerminalAccountName(_MetaTrader)))
                {
                    SetAccountName(_Account, GetTerminalAccountName(_MetaTrader));
                }
                if (!ObjectsEqual(GetAccountCurrency(_Account), GetTerminalCurrency(_MetaTrader)))
                {
                    SetAccountCurrency(_Account, GetTerminalCurrency(_MetaTrader));
                }
                // The account type is rewritten on every refresh from the terminal's demo flag,
                // which picks one of two strings.
                if (IsDemoAccount(_MetaTrader))
                {
                    SetAccountType(_Account, ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(14272));
                }
                else
                {
                    SetAccountType(_Account, ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(14284));
                }
            }
            // Without the mandate setting the method ends here, after the account sync, so no
            // trigger is evaluated.
            if (!((Settings)GetSettings()).MandateEnabled)
            {
                return;
            }
            // bClosingTrades is true only while close actions are being queued below. A call arriving
            // in that window leaves here, so the same threshold cannot queue the closes twice.
            if (bClosingTrades)
            {
                return;
            }
            // A trigger of 0 or less disables the loss check. The setting is a positive percent
            // compared against a fraction: 5 gives a threshold of -0.05, so a floating value of
            // -0.06 fires and -0.04 does not.
            if (((Settings)GetSettings()).FloatingLossPercentTrigger > 0d)
            {
                if (GetFloatingAccountPercentValue(_Account) <= ((Settings)GetSettings()).FloatingLossPercentTrigger * -1d / 100d)
                {
                    // Loss and profit triggers share the dtLastTrigger timestamp, so they fire at most
                    // once per 10 seconds between them. A loss trigger also holds off a profit
                    // trigger for the next 10 seconds.
                    if (DateDifference(DateInterval.Second, dtLastTrigger, GetNow(), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 10L)
                    {
                        // Setting dtLastTrigger here also makes the profit check below return in
                        // this same call, because 0 seconds will have passed.
                        dtLastTrigger = GetNow();
                        if (FloatingLossTriggerReached != null)
                        {
                            ((SyncManager)GetSyncManager()).BeginInvoke(FloatingLossTriggerReached, new object[] { GetAccountEquity(_Account), GetAccountBalance(_Account), GetAccountProfit(_Account), GetFloatingAccountPercentValue(_Account) });
                        }
                        bClosingTrades = true;
                        if (((Settings)GetSettings()).FloatingLossUseClosePartial)
                        {
                            // A percent of 100 or more closes every active ticket with one
                            // CloseAllTradeAction instead of per-trade actions.
                            if (((Settings)GetSettings()).FloatingLossClosePartialPercent >= 100)
                            {
                                EnqueueTradeAction(GetTradeActionsManager(), new GARRATOR.Base.TradeActions.CloseAllTradeAction(_MetaTrader, _ActiveTickets));
                            }
                            else
                            {
                                minLot = 0d;
                                foreach (Trade trade in _ActiveTickets)
                                {
                                    minLot = GetMarketInfo(_MetaTrader, GetTradeSymbol(trade), InfoMode.MINLOT);
                                    // A trade at or below the symbol's minimum lot cannot be split
                                    // further, so it is closed whole instead.
                                    if (GetTradeLotSize(trade) > minLot)
                                    {
                                        closeLots = 0d;
                                        closeFactor = ((Settings)GetSettings()).FloatingLossClosePartialPercent / 100d;
                                        // The lot to close is the trade's lot times the percent,
                                        // rounded to the decimal places GetMinLotDecimalPlace
                                        // gives for the symbol and minimum lot. With 2 places,
                                        // 0.50 lots at 30% gives 0.15.
                                        closeLots = Math.Round(GetTradeLotSize(trade) * closeFactor, trade.GetMinLotDecimalPlace(trade.Symbol, minLot));
                                        // Small trades can round to zero: 0.02 lots at 20% gives
                                        // 0.004, which rounds to 0.00 at 2 places, so no action is
                                        // queued for that trade.
                                        if (closeLots > 0d)
                                        {
                                            EnqueueTradeAction(GetTradeActionsManager(), new GARRATOR.Base.TradeActions.PartialCloseTradeAction(_MetaTrader, trade, _Account, closeLots, false, false, false, false));
                                        }
                                    }
                                    else
                                    {
                                        EnqueueTradeAction(GetTradeActionsManager(), new GARRATOR.Base.TradeActions.CloseTradeAction(_MetaTrader, trade));
                                    }
                                }
                            }
                        }
                        bClosingTrades = false;
                    }
                }
            }
            // The profit check follows the loss check in the same call; a trigger of 0 or less
            // ends the method.
            if (!(((Settings)GetSettings()).FloatingProfitPercentTrigger > 0d))
            {
                return;
            }
            // Uses the same percent-to-fraction scaling as the loss check: a trigger of 3 needs a
            // floating value of at least 0.03.
            if (!(GetFloatingAccountPercentValue(_Account) >= ((Settings)GetSettings()).FloatingProfitPercentTrigger / 100d))
            {
                return;
            }
            // Within 10 seconds of the last loss or profit trigger the method returns without
            // moving dtLastTrigger, so the wait is counted from the last firing.
            if (DateDifference(DateInterval.Second, dtLastTrigger, GetNow(), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 10L)
            {
                return;
            }
            dtLastTrigger = GetNow();
            if (FloatingProfitTriggerReached != null)
            {
                ((SyncManager)GetSyncManager()).BeginInvoke(FloatingProfitTriggerReached, new object[] { GetAccountEquity(_Account), GetAccountBalance(_Account), GetAccountProfit(_Account), GetFloatingAccountPercentValue(_Account) });
            }
            bClosingTrades = true;
            // Each ticket is handled one by one with FloatingProfitClosePartialPercent, under the
            // same minimum-lot and rounding rules as the loss path.
            if (((Settings)GetSettings()).FloatingProfitUseClosePartial)
            {
                minLot = 0d;
                foreach (Trade trade in _ActiveTickets)
                {
                    minLot = GetMarketInfo(_MetaTrader, GetTradeSymbol(trade), InfoMode.MINLOT);
                    if (GetTradeLotSize(trade) > minLot)
                    {
                        closeLots = 0d;
                        closeFactor = ((Settings)GetSettings()).FloatingProfitClosePartialPercent / 100d;
                        closeLots = Math.Round(GetTradeLotSize(trade) * closeFactor, trade.GetMinLotDecimalPlace(trade.Symbol, minLot));
                        if (closeLots > 0d)
                        {
                            EnqueueTradeAction(GetTradeActionsManager(), new GARRATOR.Base.TradeActions.PartialCloseTradeAction(_MetaTrader, trade, _Account, closeLots, false, false, false, false));
                        }
                    }
                    else
                    {
                        EnqueueTradeAction(GetTradeActionsManager(), new GARRATOR.Base.TradeActions.CloseTradeAction(_MetaTrader, trade));
                    }
                }
            }
            // Cleared right after the loop, so the flag is set only while this call is queuing
            // actions.
            bClosingTrades = false;
        }
    }
}
