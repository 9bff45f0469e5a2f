/*
 * Polls a MetaTrader terminal on a background thread for the bid, ask and spread of each symbol in
 * a list, and raises Tick for each one about every 250 ms. Start launches FeederLoop, which runs
 * UpdateQuotes and then sleeps for as long as mEnabled stays true. Cancel clears the flag and
 * waits for the current pass to end. Symbols whose lookups throw are skipped silently, and Tick
 * and ErrorOccurred run on the feeder thread.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Threading;
using System.Data.Linq;
using MetaTraderApi;
using GARRATOR.APIClient;

namespace GARRATOR.Base
{
    [System.ComponentModel.LicenseProvider(typeof(Validabilitor))]
    public class TickFeeder
    {
        private Thread mThread;
        private const int FEEDER_Delay = 250;
        private bool mEnabled;
        /// <summary>
        /// Holds the caller's list by reference and walks it on every pass, so changing the list
        /// from another thread mid-pass makes the foreach throw, which is then reported through
        /// ErrorOccurred.
        /// </summary>
        private List<string> mSymbols;
        private MetaTrader mMetaTrader;
        private System.Globalization.NumberFormatInfo mNumberFormatInfo;

        public delegate void ErrorOccurredEventHandler(String Location, System.Exception Ex);
        public delegate void TickEventHandler(string Symbol, double Bid, double Ask, double Spread);

        public event TickEventHandler Tick;
        public event ErrorOccurredEventHandler ErrorOccurred;

        public TickFeeder(ref MetaTrader Instance, List<string> Symbols)
        {
            // LicenseManager.Validate throws a LicenseException when no valid license is granted,
            // so construction fails before any state is set.
            System.ComponentModel.LicenseManager.Validate(typeof(TickFeeder));
            mNumberFormatInfo = new System.Globalization.NumberFormatInfo();
            mSymbols = Symbols;
            mMetaTrader = Instance;
        }

        public void Start()
        {
            try
            {
                // Set before the thread starts so that the loop's first check passes.
                mEnabled = true;
                if (mThread != null && mThread.IsAlive)
                {
                    // Any running feeder is aborted so that only one thread polls at a time.
                    mThread.Abort();
                }
                mThread = new Thread(new ThreadStart(FeederLoop));
                mThread.Name = "TickFeedThread";
                // A background thread does not keep the process alive on exit.
                mThread.IsBackground = true;
                mThread.Start();
            }
            catch (System.Exception ex)
            {
                if ((ErrorOccurred != null))
                {
                    ErrorOccurred("TickFeed.Start", ex);
                }
            }
        }

        private void FeederLoop()
        {
            try
            {
                while (mEnabled)
                {
                    UpdateQuotes();
                    // The sleep follows each pass, so the interval is 250 ms plus the time the
                    // lookups take.
                    Thread.Sleep(FEEDER_Delay);
                }

            }
            catch (ThreadAbortException)
            {

            }
            catch (System.Exception ex)
            {
                // Any other failure ends the loop and shows a message box, and ErrorOccurred is
                // not raised.
                System.Windows.Forms.MessageBox.Show("Thread failure" + ex.ToString());
            }
        }

        private void UpdateQuotes()
        {
            try
            {
                bool skipSymbol = default(bool);
                double Bid = 0.0;
                double Ask = 0.0;
                double iSpread = 0.0;
                double iPoint = 0.0;
                foreach (var s in mSymbols)
                {
                    // These are reset for each symbol so that nothing carries over from the
                    // previous one.
                    skipSymbol = false;
                    Bid = 0.0;
                    Ask = 0.0;
                    iSpread = 0.0;
                    iPoint = 0.0;
                    // Get Quote
                    try
                    {
                        Bid = mMetaTrader.MarketInfo((s), MetaTraderApi.InfoMode.BID);
                        Ask = mMetaTrader.MarketInfo((s), MetaTraderApi.InfoMode.ASK);
                        iSpread = mMetaTrader.MarketInfo((s), MetaTraderApi.InfoMode.SPREAD);
                        iPoint = mMetaTrader.MarketInfo((s), MetaTraderApi.InfoMode.DIGITS);
                        // On 5- or 3-digit quotes the spread is rescaled by ten, so a raw spread
                        // of 23 is reported as 2.3.
                        if ((iPoint == 5.0))
                        {
                            iPoint = 4.0;
                            iSpread = (iSpread / 10);
                        }
                        else if ((iPoint == 3.0))
                        {
                            iPoint = 2.0;
                            iSpread = (iSpread / 10);
                        }
                    }
                    // Symbol not available on Chart?
                    catch (NullReferenceException ex)
                    {
                        skipSymbol = true;
                    }
                    catch (System.Exception ex)
                    {
                        skipSymbol = true;
                    }

                    // Tick is raised only when all four lookups for this symbol succeeded.
                    if (((skipSymbol == false) && (Tick != null)))
                    {
                        Tick((s), Bid, Ask, iSpread);
                    }
                }
            }

            catch (System.Exception ex)
            {
                // An abort from Start replacing this thread is not reported as an error.
                if (!(ex is ThreadAbortException) && (ErrorOccurred != null))
                {
                    ErrorOccurred("TickFeed.UpdateQuotes", ex);
                }
            }
        }

        public void Cancel()
        {
            try
            {
                mEnabled = false;
                // The loop ends after its pass: aborted inside a terminal call, the thread would
                // leave that call's answer unread on the pooled remoting connection (Mono), and
                // the next call there would read it.
                if ((mThread != null))
                {
                    // Join blocks until the pass and its sleep have finished. Calling Cancel from
                    // a Tick or ErrorOccurred handler would wait on the feeder thread itself.
                    mThread.Join();
                }
            }
            catch (System.Exception ex)
            {
            }
        }
    }
}
