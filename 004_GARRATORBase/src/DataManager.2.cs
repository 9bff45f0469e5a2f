using MetaTraderApi;
using System;
using Microsoft.VisualBasic;
namespace GARRATOR.Base
{
    public partial class DataManager
    {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void e7gh7CrX8()
        {
            string symbol;
            double totalRisk;
            double minLot;
            double closeLots;
            double closeFactor;

            // When this check fails nothing is read or raised for this pass.
            if (!ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.ePtPJAAMG(140))
            {
                return;
            }
            symbol = (string)et6DbnJRyqYe0NgWSXV(eSr9iuyWm);
            // ServerTime is taken from the open time of the newest M1 bar of this symbol. It
            // changes only when the helper reports a difference.
            if (exo8vPJEMBQjg7N0uyl(ServerTime, eIsl22JoE58aQZvYrrc(eSr9iuyWm, symbol, Timeframe.M1, 0)))
            {
                ServerTime = eIsl22JoE58aQZvYrrc(eSr9iuyWm, symbol, Timeframe.M1, 0);
            }
            eFvtqBxmT();
            // Closed trades are processed only once the account has a nonzero value for this
            // figure.
            if (eU2vE0JKuxcuyMh1wC8(Account) != 0)
            {
                if (((Settings)eGJrQPJYqpdkjPRHKJt()).Debug_ProcessClosedTrades)
                {
                    epRfq1BaD();
                }
            }
            // BeginInvoke queues the handler through SyncManager and returns at once. Its
            // arguments are read now, so handlers see the values as of this pass.
            if (erExbBn4G != null)
            {
                ((SyncManager)e6XDnEJ0ENLA5F0ZRXZ()).BeginInvoke(erExbBn4G, new object[0]);
            }
            ((SyncManager)e6XDnEJ0ENLA5F0ZRXZ()).BeginInvoke(new Action(eqsZwK7WV.CommitMirrorChanges), new object[0]);
            if (((Settings)eGJrQPJYqpdkjPRHKJt()).Debug_UseRisk)
            {
                totalRisk = GetTotalRisk();
                // The risk event is raised only when the total changes, so an unchanged total
                // produces no event.
                if (eELqxFc3i != totalRisk)
                {
                    eELqxFc3i = totalRisk;
                    if (efNhhGmU7A != null)
                    {
                        ((SyncManager)e6XDnEJ0ENLA5F0ZRXZ()).BeginInvoke(efNhhGmU7A, new object[] { eELqxFc3i });
                    }
                }
            }
            if (((Settings)eGJrQPJYqpdkjPRHKJt()).Debug_AccountBalances)
            {
                // Each account figure follows the same pattern: store the terminal's value, then
                // raise the event only when it differs from the stored one.
                if (eM5W2EJaTedNfm9LIjH(ergF9KsUp) != epKnjJJUV5XEjfhqScb(eSr9iuyWm))
                {
                    eDlyPdJHHhc5vwnoK5Y(ergF9KsUp, epKnjJJUV5XEjfhqScb(eSr9iuyWm));
                    if (e1nuRimW1 != null)
                    {
                        ((SyncManager)e6XDnEJ0ENLA5F0ZRXZ()).BeginInvoke(e1nuRimW1, new object[] { eM5W2EJaTedNfm9LIjH(ergF9KsUp) });
                    }
                }
                if (e8tCFyJnKhHI6QYCPxt(ergF9KsUp) != emL8gsJVbPFSaeoK4YZ(eSr9iuyWm))
                {
                    ediwMyJSyD5GIDjdnk1(ergF9KsUp, emL8gsJVbPFSaeoK4YZ(eSr9iuyWm));
                    // This handler also receives the egAciTJppKtgw7ZqWLY value of the stored
                    // account alongside the new figure.
                    if (eshLGBah6 != null)
                    {
                        ((SyncManager)e6XDnEJ0ENLA5F0ZRXZ()).BeginInvoke(eshLGBah6, new object[] { e8tCFyJnKhHI6QYCPxt(ergF9KsUp), egAciTJppKtgw7ZqWLY(ergF9KsUp) });
                    }
                }
                if (eZblPCJlgA4QKTYgHca(ergF9KsUp) != enCXOHJtvXjqpwHxaKJ(eSr9iuyWm))
                {
                    esNMPVJgX3QOrcqJxB1(ergF9KsUp, enCXOHJtvXjqpwHxaKJ(eSr9iuyWm));
                    if (eV5pibgsH != null)
                    {
                        ((SyncManager)e6XDnEJ0ENLA5F0ZRXZ()).BeginInvoke(eV5pibgsH, new object[] { eZblPCJlgA4QKTYgHca(ergF9KsUp) });
                    }
                }
                if (eFZePlJNJUWdj4eeone(ergF9KsUp) != eecH3lJz7KCEbHWepqg(eSr9iuyWm))
                {
                    efOXfSCdx0Js8xaN94a(ergF9KsUp, eecH3lJz7KCEbHWepqg(eSr9iuyWm));
                    if (eS1zeMpfR != null)
                    {
                        ((SyncManager)e6XDnEJ0ENLA5F0ZRXZ()).BeginInvoke(eS1zeMpfR, new object[] { eFZePlJNJUWdj4eeone(ergF9KsUp) });
                    }
                }
                if (ebSnKLCjNlsfpej9Eo2(ergF9KsUp) != edOu8YCud8p15EbvDin(eSr9iuyWm))
                {
                    evTB57CXq05bxq6ZBJP(ergF9KsUp, edOu8YCud8p15EbvDin(eSr9iuyWm));
                    if (edVhebDa7u != null)
                    {
                        ((SyncManager)e6XDnEJ0ENLA5F0ZRXZ()).BeginInvoke(edVhebDa7u, new object[] { ebSnKLCjNlsfpej9Eo2(ergF9KsUp), eFZePlJNJUWdj4eeone(ergF9KsUp) });
                    }
                }
                // Skipped while the stored value is 0, so no events are raised before a first
                // value is recorded. The new value is stored at 116 only after every event below
                // has been queued.
                if (eU2vE0JKuxcuyMh1wC8(ergF9KsUp) != enreZnCr2vI7jcXtkHH(eSr9iuyWm) && eU2vE0JKuxcuyMh1wC8(ergF9KsUp) != 0)
                {
                    eWhOYsbSq(eU2vE0JKuxcuyMh1wC8(ergF9KsUp), enreZnCr2vI7jcXtkHH(eSr9iuyWm));
                    // Handlers are queued with the terminal's current figures, not the stored
                    // ones, because the stored fields may not have caught up yet.
                    if (e1nuRimW1 != null)
                    {
                        ((SyncManager)e6XDnEJ0ENLA5F0ZRXZ()).BeginInvoke(e1nuRimW1, new object[] { epKnjJJUV5XEjfhqScb(eSr9iuyWm) });
                    }
                    if (eshLGBah6 != null)
                    {
                        ((SyncManager)e6XDnEJ0ENLA5F0ZRXZ()).BeginInvoke(eshLGBah6, new object[] { emL8gsJVbPFSaeoK4YZ(eSr9iuyWm), egAciTJppKtgw7ZqWLY(ergF9KsUp) });
                    }
                    if (eKThYCxFG6 != null)
                    {
                        ((SyncManager)e6XDnEJ0ENLA5F0ZRXZ()).BeginInvoke(eKThYCxFG6, new object[] { eXXDtbCBY44d0Lo1xTT(eqsZwK7WV) });
                    }
                    if (eV5pibgsH != null)
                    {
                        ((SyncManager)e6XDnEJ0ENLA5F0ZRXZ()).BeginInvoke(eV5pibgsH, new object[] { enCXOHJtvXjqpwHxaKJ(eSr9iuyWm) });
                    }
                    erJisFCZh1qlf4vDRA7(ergF9KsUp, enreZnCr2vI7jcXtkHH(eSr9iuyWm));
                }
                // These three fields are stored without raising any event.
                if (!eYsEEKJLkdGn4fCl1Od(eGBY1fCcKdoTZ9mbhK5(ergF9KsUp), eSx3xJCAtMlcDwL6JVY(eSr9iuyWm)))
                {
                    ecuBJxCsqqGAjBQZG6W(ergF9KsUp, eSx3xJCAtMlcDwL6JVY(eSr9iuyWm));
                }
                if (!eYsEEKJLkdGn4fCl1Od(eIsyS4C14Syv93oZV2O(ergF9KsUp), emjvhYCT7ZmAJgNS6Qg(eSr9iuyWm)))
                {
                    eopp0yCvDCypKCfaMui(ergF9KsUp, emjvhYCT7ZmAJgNS6Qg(eSr9iuyWm));
                }
                if (!eYsEEKJLkdGn4fCl1Od(eoHrx6CJEcp4pSjG8S4(ergF9KsUp), eJOHtVCCgni7siYRdtJ(eSr9iuyWm)))
                {
                    eSRBSqCOXuVVulfE9sr(ergF9KsUp, eJOHtVCCgni7siYRdtJ(eSr9iuyWm));
                }
                if (e0u3rxCFSXfhnOn0JZ6(eSr9iuyWm))
                {
                    eA80H6CM2dqEJDrNf9F(ergF9KsUp, ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(14272));
                }
                else
                {
                    eA80H6CM2dqEJDrNf9F(ergF9KsUp, ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(14284));
                }
            }
            // Without a mandate, only the figures above are kept current and no trades are closed.
            if (!((Settings)eGJrQPJYqpdkjPRHKJt()).MandateEnabled)
            {
                return;
            }
            // edhXh9RIH is true only while close actions are being queued below. A call arriving
            // in that window leaves here, so the same threshold cannot queue the closes twice.
            if (edhXh9RIH)
            {
                return;
            }
            if (((Settings)eGJrQPJYqpdkjPRHKJt()).FloatingLossPercentTrigger > 0d)
            {
                // The setting is a positive percent and the figure is compared as a negative
                // fraction. For example, a trigger of 5 gives 5 * -1 / 100 = -0.05, so the check
                // passes at a loss of 5% or worse.
                if (ewX8xCC7leCC7sGPgXd(ergF9KsUp) <= ((Settings)eGJrQPJYqpdkjPRHKJt()).FloatingLossPercentTrigger * -1d / 100d)
                {
                    // Loss and profit triggers share the e5NnpMJlu timestamp, so they fire at most
                    // once per 10 seconds between them. A loss trigger also holds off a profit
                    // trigger for the next 10 seconds.
                    if (e4qi0xC6PbTNRgSJIWl(DateInterval.Second, e5NnpMJlu, erurNuCis5Hotqp9Vs8(), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 10L)
                    {
                        e5NnpMJlu = erurNuCis5Hotqp9Vs8();
                        if (eBrhfBlMV4 != null)
                        {
                            ((SyncManager)e6XDnEJ0ENLA5F0ZRXZ()).BeginInvoke(eBrhfBlMV4, new object[] { ebSnKLCjNlsfpej9Eo2(ergF9KsUp), eM5W2EJaTedNfm9LIjH(ergF9KsUp), e8tCFyJnKhHI6QYCPxt(ergF9KsUp), ewX8xCC7leCC7sGPgXd(ergF9KsUp) });
                        }
                        // Set before any close action is queued and cleared at 188 on the same
                        // path. If the queuing code throws, the flag stays true and the threshold
                        // checks below stay disabled.
                        edhXh9RIH = true;
                        if (((Settings)eGJrQPJYqpdkjPRHKJt()).FloatingLossUseClosePartial)
                        {
                            // A percent of 100 or more closes everything with a single action
                            // instead of closing trade by trade.
                            if (((Settings)eGJrQPJYqpdkjPRHKJt()).FloatingLossClosePartialPercent >= 100)
                            {
                                eQXDSsCxbyGmGjyoPIk(edDaQ2CmPW62o6LvliH(), new GARRATOR.Base.TradeActions.CloseAllTradeAction(eSr9iuyWm, eqsZwK7WV));
                            }
                            else
                            {
                                minLot = 0d;
                                foreach (Trade trade in eqsZwK7WV)
                                {
                                    minLot = ejN8URCPNZFatyx8dgg(eSr9iuyWm, e9ghwnCyKX0h0suAH82(trade), InfoMode.MinLot);
                                    // Trades at or below the symbol's minimum lot go to the else
                                    // branch and are closed outright.
                                    if (eHCvpLC3060NXQOhuCG(trade) > minLot)
                                    {
                                        closeLots = 0d;
                                        closeFactor = ((Settings)eGJrQPJYqpdkjPRHKJt()).FloatingLossClosePartialPercent / 100;
                                        closeLots = eHCvpLC3060NXQOhuCG(trade) * closeFactor;
                                        if (closeLots > 0d)
                                        {
                                            eQXDSsCxbyGmGjyoPIk(edDaQ2CmPW62o6LvliH(), new GARRATOR.Base.TradeActions.CloseTradeAction(eSr9iuyWm, trade));
                                        }
                                    }
                                    else
                                    {
                                        // Volume at or below the minimum lot is closed here
                                        // without the percent calculation.
                                        eQXDSsCxbyGmGjyoPIk(edDaQ2CmPW62o6LvliH(), new GARRATOR.Base.TradeActions.CloseTradeAction(eSr9iuyWm, trade));
                                    }
                                }
                            }
                        }
                        edhXh9RIH = false;
                    }
                }
            }
            // A profit trigger of 0 or less turns the profit close off.
            if (!(((Settings)eGJrQPJYqpdkjPRHKJt()).FloatingProfitPercentTrigger > 0d))
            {
                return;
            }
            // Same scale as the loss check but positive. A trigger of 10 becomes 0.10.
            if (!(ewX8xCC7leCC7sGPgXd(ergF9KsUp) >= ((Settings)eGJrQPJYqpdkjPRHKJt()).FloatingProfitPercentTrigger / 100d))
            {
                return;
            }
            if (e4qi0xC6PbTNRgSJIWl(DateInterval.Second, e5NnpMJlu, erurNuCis5Hotqp9Vs8(), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 10L)
            {
                return;
            }
            // Restart the shared 10 second window before notifying and closing.
            e5NnpMJlu = erurNuCis5Hotqp9Vs8();
            if (eHfhG05WJU != null)
            {
                ((SyncManager)e6XDnEJ0ENLA5F0ZRXZ()).BeginInvoke(eHfhG05WJU, new object[] { ebSnKLCjNlsfpej9Eo2(ergF9KsUp), eM5W2EJaTedNfm9LIjH(ergF9KsUp), e8tCFyJnKhHI6QYCPxt(ergF9KsUp), ewX8xCC7leCC7sGPgXd(ergF9KsUp) });
            }
            edhXh9RIH = true;
            // When partial close is off, the profit event is still raised above but no trade is
            // closed.
            if (((Settings)eGJrQPJYqpdkjPRHKJt()).FloatingProfitUseClosePartial)
            {
                minLot = 0d;
                foreach (Trade trade in eqsZwK7WV)
                {
                    minLot = ejN8URCPNZFatyx8dgg(eSr9iuyWm, e9ghwnCyKX0h0suAH82(trade), InfoMode.MinLot);
                    if (eHCvpLC3060NXQOhuCG(trade) > minLot)
                    {
                        closeLots = 0d;
                        closeFactor = ((Settings)eGJrQPJYqpdkjPRHKJt()).FloatingProfitClosePartialPercent / 100;
                        closeLots = eHCvpLC3060NXQOhuCG(trade) * closeFactor;
                        if (closeLots > 0d)
                        {
                            eQXDSsCxbyGmGjyoPIk(edDaQ2CmPW62o6LvliH(), new GARRATOR.Base.TradeActions.CloseTradeAction(eSr9iuyWm, trade));
                        }
                    }
                    else
                    {
                        eQXDSsCxbyGmGjyoPIk(edDaQ2CmPW62o6LvliH(), new GARRATOR.Base.TradeActions.CloseTradeAction(eSr9iuyWm, trade));
                    }
                }
            }
            edhXh9RIH = false;
        }
    }
}
