/*
 * Keeps one SymbolSummary entry per symbol in a bindable list and adjusts per-symbol counts as
 * trades are added and removed. Add creates an entry for an unseen symbol or passes the call to
 * Increment. Remove passes the call to Decrement only when Contains finds the symbol, and
 * Decrement either lowers that entry's count or drops the entry. Each change raises
 * PropertyChanged through NotifyPropertyChanged, with a fixed string as the property name. The
 * methods catch exceptions rather than throw them and log most of them through Log.Instance, so a
 * failed lookup returns false or 0.
 */
namespace GARRATOR.Base
{
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.ComponentModel;
    using System.Runtime.CompilerServices;

    /// <summary>
    /// Collection to contain a summary of all symbols traded by open trades
    /// </summary>
    [Serializable]
    public class SymbolSummaryCollection : INotifyPropertyChanged
    {
        /// <summary>
        /// Collection of Symbol Summary data
        /// </summary>
        [Browsable(false)]
        public BindingList<SymbolSummary> List;

        /// <summary>
        /// Constructor
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public SymbolSummaryCollection()
        {
            try
            {
                this.List = new BindingList<SymbolSummary>();
            }
            catch (Exception exception)
            {
                // If construction fails, List stays null, and every later call fails inside its
                // own try block, which is then logged or swallowed.
                Log.Instance.LogError(exception, "garrator.088C1DA426D6DB7AF7FC81C2DB1270737D52AF341C2E14405E27A3AA195.xBCDB31B7956B99B56D.ctor", "");
            }
        }

        #region INotifyPropertyChanged

        /// <summary>
        /// Event fires when the value of a property is changed
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            add
            {
                // Handlers are stored on the private _propertyChanged event, which
                // NotifyPropertyChanged invokes.
                this._propertyChanged += value;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            remove
            {
                this._propertyChanged -= value;
            }
        }

        /// <summary>
        /// Custom event for property change detection
        /// </summary>
        private event PropertyChangedEventHandler _propertyChanged;

        /// <summary>
        /// Resets the collection
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Reset()
        {
            try
            {
                // All entries are cleared and then one notification is raised. Any exception here,
                // including one from a null List, is swallowed without logging.
                this.List.Clear();
                this.NotifyPropertyChanged("garrator.088C1DA426D6DB7AF7FC81C2DB1270737D52AF341C2E14405E27A3AA195.SymbolSummaryCollection.Reset");
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Notifies listeners when a property has been changed
        /// </summary>
        /// <param name="info">PropertyName to pass to listeners</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void NotifyPropertyChanged(string info)
        {
            try
            {
                // Without subscribers nothing is raised. If a handler throws, the handlers after
                // it in the invocation list are not called, and the exception is logged with info
                // appended.
                if (this._propertyChanged != null)
                {
                    this._propertyChanged(this, new PropertyChangedEventArgs(info));
                }
            }
            catch (Exception exception)
            {
                Log.Instance.LogError(exception, "garrator.088C1DA426D6DB7AF7FC81C2DB1270737D52AF341C2E14405E27A3AA195.NotifyPropertyChanged", "Exception notifying property change. " + info);
            }
        }
        #endregion

        #region Public Methods
        //Checks the List for an element containing the symbol specified.
        //Return true if symbol found.
        /// <summary>
        /// Checks the list of SymbolSummary objects looking for a symbol. Returns true if found.
        /// </summary>
        /// <param name="Symbol">Symbol to look for</param>
        /// <returns></returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool Contains(string Symbol)
        {
            bool flag = false;
            try
            {
                // This is a linear scan using case-sensitive ordinal string equality that stops at
                // the first match. For example, with entries EURUSD and GBPUSD, "GBPUSD" matches
                // at i = 1 and returns true, while "eurusd" returns false.
                int num2 = this.List.Count - 1;
                for (int i = 0; i <= num2; i++)
                {
                    if (this.List[i].Symbol == Symbol)
                    {
                        flag = true;
                        break;
                    }
                }
            }
            catch (Exception exception)
            {
                Log.Instance.LogError(exception, "garrator.088C1DA426D6DB7AF7FC81C2DB1270737D52AF341C2E14405E27A3AA195.Contains", "Exception. " + Symbol);
            }
            return flag;
        }

        /// <summary>
        /// Add to list
        /// </summary>
        /// <param name="Symbol"></param>
        /// <param name="OpenPrice"></param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Add(string Symbol, double OpenPrice)
        {
            try
            {
                // Because a new entry is created only when Contains fails, Add never adds a second
                // entry for the same symbol. An existing symbol is instead passed to Increment,
                // which raises its own notification, so both branches notify.
                if (!this.Contains(Symbol))
                {
                    this.List.Add(new SymbolSummary(Symbol, OpenPrice));
                    this.NotifyPropertyChanged("garrator.088C1DA426D6DB7AF7FC81C2DB1270737D52AF341C2E14405E27A3AA195.Add");
                }
                else
                {
                    this.Increment(Symbol, OpenPrice);
                }
            }
            catch (Exception exception)
            {
                Log.Instance.LogError(exception, "garrator.088C1DA426D6DB7AF7FC81C2DB1270737D52AF341C2E14405E27A3AA195.Add", "");
            }
        }

        /// <summary>
        /// Remove from List
        /// Pass OpenPrice to adjust overall trade count
        /// </summary>
        /// <param name="Symbol"></param>
        /// <param name="OpenPrice"></param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Remove(string Symbol, double OpenPrice)
        {
            try
            {
                // An unknown symbol is ignored: nothing changes and no notification is raised.
                if (this.Contains(Symbol))
                {
                    this.Decrement(Symbol, OpenPrice);
                }
            }
            catch (Exception exception)
            {
                Log.Instance.LogError(exception, "garrator.088C1DA426D6DB7AF7FC81C2DB1270737D52AF341C2E14405E27A3AA195.Remove", "");
            }
        }
        #endregion Public Methods

        #region Private Methods

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Increment(string Symbol, double OpenPrice)
        {
            try
            {
                // The loop has no break, so every entry with a matching symbol is incremented and
                // notified. Since Add keeps symbols unique, that is one entry.
                // InvalidOperationException and IndexOutOfRangeException are swallowed silently,
                // while other exceptions are logged.
                int num2 = this.List.Count - 1;
                for (int i = 0; i <= num2; i++)
                {
                    if (this.List[i].Symbol == Symbol)
                    {
                        this.List[i].Increment(OpenPrice);
                        this.NotifyPropertyChanged("garrator.088C1DA426D6DB7AF7FC81C2DB1270737D52AF341C2E14405E27A3AA195.Increment");
                    }
                }
            }
            catch (InvalidOperationException)
            {
            }
            catch (IndexOutOfRangeException)
            {
            }
            catch (Exception exception)
            {
                Log.Instance.LogError(exception, "garrator.088C1DA426D6DB7AF7FC81C2DB1270737D52AF341C2E14405E27A3AA195.Increment", "");
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Decrement(string Symbol, double OpenPrice)
        {
            SymbolSummary summary;
            try
            {
                // The entry to drop is held in this local list and removed from List only after
                // the loop has finished.
                List<SymbolSummary> list = new List<SymbolSummary>();
                int num2 = this.List.Count - 1;
                for (int i = 0; i <= num2; i++)
                {
                    if (this.List[i].Symbol == Symbol)
                    {
                        // An entry with Count above 1 is decremented in place. With Count 1, or 0
                        // or below, it is queued for removal. For example, Count 3 keeps the entry
                        // and calls its Decrement, while Count 1 removes the symbol entirely.
                        if (this.List[i].Count > 1)
                        {
                            this.List[i].Decrement(OpenPrice);
                            this.NotifyPropertyChanged("garrator.088C1DA426D6DB7AF7FC81C2DB1270737D52AF341C2E14405E27A3AA195.Decrement");
                        }
                        else
                        {
                            list.Add(this.List[i]);
                            // This notification fires before the removal further down, so a
                            // handler that reads List at this point still finds the entry.
                            this.NotifyPropertyChanged("garrator.088C1DA426D6DB7AF7FC81C2DB1270737D52AF341C2E14405E27A3AA195.Decrement");
                        }
                        // Only the first matching entry is handled.
                        break;
                    }
                }
                using (IEnumerator<SymbolSummary> enumerator = list.GetEnumerator())
                {
                    while (enumerator.MoveNext())
                    {
                        summary = enumerator.Current;
                        // BindingList.Remove raises ListChanged, so bound views update at this
                        // step, separately from PropertyChanged.
                        this.List.Remove(summary);
                    }
                }
            }
            catch (Exception exception)
            {
                Log.Instance.LogError(exception, "garrator.088C1DA426D6DB7AF7FC81C2DB1270737D52AF341C2E14405E27A3AA195.Decrement", "");
            }
        }
        #endregion Private Methods

        #region Public Properties
        /// <summary>
        /// Returns the count of trades for a symbol
        /// </summary>
        /// <param name="Symbol"></param>
        /// <returns>Count</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public int SymbolTradeCount(string Symbol)
        {
            SymbolSummary summary;
            int count = 0;
            try
            {
                // The enumerator is disposed in the finally block, as foreach would do.
                IEnumerator<SymbolSummary> enumerator = this.List.GetEnumerator();
                try
                {
                    while (enumerator.MoveNext())
                    {
                        summary = enumerator.Current;
                        // There is no break, so a later match overwrites an earlier one. An
                        // unknown symbol leaves count at 0, and an exception returns whatever
                        // count was already found.
                        if (summary.Symbol == Symbol)
                        {
                            count = summary.Count;
                        }
                    }
                }
                finally
                {
                    if (enumerator != null)
                    {
                        enumerator.Dispose();
                    }
                }
            }
            catch (Exception exception)
            {
                Log.Instance.LogError(exception, "garrator.088C1DA426D6DB7AF7FC81C2DB1270737D52AF341C2E14405E27A3AA195.SymbolTradeCount", "");
            }
            return count;
        }
        #endregion Public Properties
    }
}
