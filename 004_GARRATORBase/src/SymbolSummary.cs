/*
 * Keeps a running summary for one symbol: a count, the list of opening prices added to it, and
 * their mean. Increment and Decrement change the count and the price list together, then
 * ReCalcAveragePrice recomputes the mean. The AveragePrice setter raises its own notification
 * before the calling method raises Count, so bound listeners see both changes. Errors inside these
 * steps are logged through Log.Instance rather than thrown to the caller.
 */
namespace GARRATOR.Base
{
    using System;
    using System.Collections;
    using System.ComponentModel;

    #region public class SymbolSummary : INotifyPropertyChanged
    /// <summary>
    /// Each constructor calls LicenseManager.Validate before any field is set, and that call throws
    /// if no valid license is found.
    /// </summary>
    [Serializable]
    [LicenseProvider(typeof(ProductLicenseProvider))]
    public class SymbolSummary : INotifyPropertyChanged
    {
        
        #region Fields

        private String _Symbol;
        private int _Count;
        /// <summary>
        /// Holds boxed values; ReCalcAveragePrice casts every element back to double, so only
        /// double values may be added.
        /// </summary>
        private ArrayList _PriceList;
        private double _AveragePrice;

        #endregion

        #region Constructors

        /// <summary>
        /// Leaves Count at 0 and the price list empty, so AveragePrice stays 0 until the first
        /// Increment.
        /// </summary>
        public SymbolSummary()
        {
            System.ComponentModel.LicenseManager.Validate(typeof(SymbolSummary));
            this._PriceList = new ArrayList();
        }

        public SymbolSummary(String Symbol, double OpenPrice)
        {
            System.ComponentModel.LicenseManager.Validate(typeof(SymbolSummary));
            ArrayList list = new ArrayList();
            this._PriceList = list;
            this._Symbol = Symbol;
            this._Count = 1;
            this._PriceList.Add(OpenPrice);
            // Computes the average from the single price; the setter also raises AveragePrice,
            // though no handler can be attached yet.
            this.ReCalcAveragePrice();
        }

        /// <summary>
        /// Count is stored as given while the list gets only one price, so Count and the number of
        /// prices can differ; AveragePrice follows the list, e.g. Count 5 with price 1.25 gives
        /// AveragePrice 1.25.
        /// </summary>
        public SymbolSummary(String Symbol, int Count, double OpenPrice)
        {
            System.ComponentModel.LicenseManager.Validate(typeof(SymbolSummary));
            ArrayList list = new ArrayList();
            this._PriceList = list;
            this._Symbol = Symbol;
            this._Count = Count;
            this._PriceList.Add(OpenPrice);
            this.ReCalcAveragePrice();
        }

        #endregion

        #region Methods

        #region Update Methods

        public void Increment(double OpenPrice)
        {
            try
            {
                this._Count++;
                // The price is added before recalculation so the new mean includes it, e.g. prices
                // 10 and 12 plus 14 give 36 / 3 = 12.
                this._PriceList.Add(OpenPrice);
                this.ReCalcAveragePrice();
                this.NotifyPropertyChanged("Count");
            }
            catch (Exception exception1)
            {
                Log.Instance.LogError(exception1, "Increment", "");
            }
        }

        public void Decrement(double OpenPrice)
        {
            try
            {
                this.Count--;
                // ArrayList.Remove drops only the first element equal to the boxed price and does
                // nothing if none matches, while Count is still lowered.
                this._PriceList.Remove(OpenPrice);
                this.ReCalcAveragePrice();
                this.NotifyPropertyChanged("Count");
            }
            catch (Exception exception1)
            {
                Log.Instance.LogError(exception1, "Decrement", "");
            }
        }

        private void ReCalcAveragePrice()
        {
            try
            {
                double num = 0.0;
                IEnumerator enumerator = this._PriceList.GetEnumerator();
                try
                {
                    while (enumerator.MoveNext())
                    {
                        double num2 = (double)enumerator.Current;
                        num += num2;
                    }
                }
                finally
                {
                    IDisposable disposable = enumerator as IDisposable;
                    if (disposable != null)
                    {
                        disposable.Dispose();
                    }
                }
                // With an empty list this is 0.0 / 0, which yields NaN rather than throwing.
                this.AveragePrice = num / ((double)this._PriceList.Count);
            }
            catch (Exception exception1)
            {
                Log.Instance.LogError(exception1, "ReCalcAveragePrice", "");
            }
        }

        /// <summary>
        /// Exceptions thrown by subscribers are logged here and not passed back to Increment,
        /// Decrement or the AveragePrice setter.
        /// </summary>
        private void NotifyPropertyChanged(String info)
        {
            try
            {
                if (this._propertyChanged != null)
                {
                    this._propertyChanged(this, new PropertyChangedEventArgs(info));
                }
            }
            catch (Exception exception1)
            {
                Log.Instance.LogError(exception1, "NotifyPropertyChanged", "");
            }
        }

        #endregion

        #endregion

        #region Properties

        #region public String Symbol

        public String Symbol
        {
            get
            {
                return this._Symbol;
            }

            set
            {
                this._Symbol = value;
            }
        }

        #endregion

        #region public int Count

        /// <summary>
        /// The setter raises no notification; only Increment and Decrement announce Count changes.
        /// </summary>
        public int Count
        {
            get
            {
                return this._Count;
            }

            set
            {
                this._Count = value;
            }
        }

        #endregion

        #region public double AveragePrice

        public double AveragePrice
        {
            get
            {
                return this._AveragePrice;
            }

            set
            {
                this._AveragePrice = value;
                this.NotifyPropertyChanged("AveragePrice");
            }
        }

        #endregion

        #endregion

        #region Events

        #region Notification Event

        /// <summary>
        /// Forwards subscriptions to the private _propertyChanged event, which
        /// NotifyPropertyChanged invokes.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged
        {
            add
            {
                this._propertyChanged += value;
            }

            remove
            {
                this._propertyChanged -= value;
            }
        }

        private event PropertyChangedEventHandler _propertyChanged;

        #endregion

        #endregion
    }
    #endregion
}
