/*
 * Holds the state of one broker order and derives the values shown for it: pip distances, risk in
 * account currency, share of target reached, time open and status texts. Change-checked setters
 * store broker data and raise PropertyChanged, through NotifyPropertyChanged1, for the property
 * and for computed properties that depend on it. The CurrentPrice setter filters sudden price
 * jumps and caches a decimal pip value, so decPips only moves when the price does. GenerateManager
 * loads a trade manager profile from a file and splits this trade's LotSize across up to four
 * take-profit levels. Getters read the fields at call time, so callers should set Digits,
 * TickSize, TickValue, Direction and prices before reading derived values.
 */
using System;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace GARRATOR.Base
{
    [Serializable]
    [LicenseProvider(typeof(ProductLicenseProvider))]
    public partial class Trade : INotifyPropertyChanged
    {
        // Fields
        private const double FlashSize = 500;
        /// <summary>
        /// Up to this many consecutive out-of-range price updates are thrown away by CurrentPrice.
        /// With the value 2, the first and second jumps in a row are ignored and the third is
        /// applied.
        /// </summary>
        private const int MaxFlashesIgnored = 2;
        /// <summary>
        /// Bindable(false) marks the following member as not meant for data binding, so binding
        /// tools that honour the attribute leave it out.
        /// </summary>
        [Bindable(false)]
        public bool HasHandedOver;
        public bool IsCorrupt;
        private object _BoundControl;
        /// <summary>
        /// Last price that broke the jump limit in CurrentPrice, whether it was ignored or applied.
        /// FlashPrice reports it.
        /// </summary>
        private double _flashPrice;
        /// <summary>
        /// Counts out-of-range price updates in a row. Any in-range update resets it to 0, even one
        /// that leaves the price unchanged.
        /// </summary>
        private int _flashesCount;
        private bool _HasEventRaised;
        private bool _isClosing;
        /// <summary>
        /// Signed pip distance cached by the CurrentPrice setter. Changing OrderOpenPrice,
        /// Direction or Digits does not refresh it until the next accepted price change.
        /// </summary>
        private decimal _decPipsVal;
        /// <summary>
        /// Set to true by every OrderStopLoss change, including a change to 0. Only the SLIsSet
        /// setter clears it.
        /// </summary>
        private bool _SLIsSet;
        /// <summary>
        /// Set to true by every OrderTakeProfit change, including a change to 0. Only the TPIsSet
        /// setter clears it.
        /// </summary>
        private bool _TPIsSet;

        private int _AccountNumber;

        private string _BrokerName;

        private TradeManager _TradeManager;

        private string _BaseCurrency;

        private int _Ticket;

        private DateTime _OpenedDateTime;

        private DateTime _ClosedDateTime;

        private TradeDirection _Direction;

        private double _LotSize;

        private string _Symbol;

        private double _OrderProfit;

        private double _OrderOpenPrice;

        private double _OrderClosePrice;

        private double _CurrentPrice;

        private double _OrderStopLoss;

        private double _OrderTakeProfit;

        private string _OrderComment;

        private double _AccountBalance;

        private int _MagicNumber;

        private DateTime _CurrentTime;

        private bool _IsSettingTPSL;

        private int _Digits;

        private double _TickValue;

        private double _TickSize;

        private enProfitCalcMode _ProfitCalcMode;

        /// <summary>
        /// DateTime.MinValue until the first accepted price change. While it holds that value,
        /// CurrentPrice turns off jump filtering, so the first price is taken however far it is
        /// from 0.
        /// </summary>
        private DateTime _LastUpdatedDateTime;

        private DateTime _LastSetDateTime;

        private enAccountCurrency _Currency;

        /// <summary>
        /// Private delegate behind the public event, so NotifyPropertyChanged1 can test it for null
        /// and pass it as a whole to SyncManager.
        /// </summary>
        private event PropertyChangedEventHandler _propertyChanged;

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

        // Methods
        public Trade(int TicketNumber, string BaseCurrency)
        {
            // The license check runs before any field is set. If Validate throws a
            // LicenseException, no Trade object is produced.
            System.ComponentModel.LicenseManager.Validate(typeof(Trade));
            // Resetting the timestamp first puts CurrentPrice's jump filter into its first-price
            // mode.
            this._LastUpdatedDateTime = DateTime.MinValue;
            this.LoadDefaultValues();
            // These are assigned after LoadDefaultValues, so they replace whatever defaults that
            // call set. The Ticket field is written directly, so no change notification is raised
            // during construction.
            this._BaseCurrency = BaseCurrency;
            this._Ticket = TicketNumber;
        }

        /// <summary>
        /// Two trades are equal when their ticket numbers match, whatever their prices or state.
        /// Null or a non-Trade object gives false.
        /// </summary>
        public override bool Equals(object obj)
        {
            Trade other = obj as Trade;
            return (other != null) && (other.Ticket == this._Ticket);
        }

        /// <summary>
        /// Raises nothing when there are no subscribers. Otherwise it hands the whole delegate and
        /// one PropertyChangedEventArgs to SyncManager.
        /// </summary>
        private void NotifyPropertyChanged1(string info)
        {
            try
            {
                // Handler exceptions are caught and logged so a faulty bound control cannot break
                // a price or state update.
                // Grids bound to the open trades hear this: raised on the UI thread (SyncManager),
                // also when RootManager's refresh thread changes the trade.
                if (_propertyChanged != null)
                {
                    SyncManager.Instance.BeginInvoke(_propertyChanged, this, new PropertyChangedEventArgs(info));
                }
            }
            catch (Exception exception)
            {
                Log.Instance.LogError(exception, "trade notify_propertychanged", "Sending " + info);
            }
        }

        /// <summary>
        /// Loads the named profile, then overwrites its UseTP flags and TP lot sizes with a split
        /// of this trade's LotSize. Each level with a percentage above 0 takes LotSize times that
        /// percentage, raised to MinLot when smaller. Levels 2 to 4 are also capped by what is
        /// left. Example: LotSize 1.0, MinLot 0.01 and levels of 50, 30 and 20 percent give TP1 0.5
        /// (0.5 left) and TP2 0.3 (0.2 left). TP3's share of 0.2 is not less than the 0.2 left, so
        /// TP3 takes the remaining 0.2.
        /// </summary>
        public TradeManager GenerateManager(double MinLot, string ManagerProfile)
        {
            TradeManager manager = null;
            string managerProfileFilename = null;
            double tp1Lots = 0.0;
            bool useTP1 = false;
            double tp2Lots = 0.0;
            bool useTP2 = false;
            double tp3Lots = 0.0;
            bool useTP3 = false;
            double tp4Lots = 0.0;
            bool useTP4 = false;
            double totalLots = 0.0;
            double tp1Share = 0.0;
            double tp2Share = 0.0;
            double tp3Share = 0.0;
            double tp4Share = 0.0;

            // The profile file is built from a folder under Application.StartupPath plus the
            // profile name and an extension, both read from EncryptedStrings.
            managerProfileFilename = Path.Combine(Path.Combine(Application.StartupPath, EncryptedStrings.Get(6774)), ManagerProfile + EncryptedStrings.Get(6806));
            // If the loader returns null, the early return below still hands back null. Otherwise
            // the first percentage read throws a NullReferenceException.
            manager = Globals.LoadTradeManagerProfile(managerProfileFilename);

            // This is an exact double comparison. When the trade is already at the minimum lot,
            // the profile comes back untouched, with its own UseTP flags and lot sizes.
            if (MinLot == this.LotSize)
            {
                return manager;
            }

            // totalLots tracks the lots not yet given to a level. After TP4 it is not given to any
            // level.
            totalLots = this.LotSize;

            // TP1 is only raised to MinLot, never capped by what is left, because nothing has been
            // handed out yet.
            if (manager.TP1LotPercentage > 0)
            {
                tp1Share = this.LotSize * (manager.TP1LotPercentage / 100.0);
                if (tp1Share < MinLot)
                {
                    tp1Lots = MinLot;
                }
                else
                {
                    tp1Lots = tp1Share;
                }
                // Rounds to as many decimals as MinLot shows, with ties going away from zero.
                // Example: 0.125 lots with MinLot 0.01 becomes 0.13.
                tp1Lots = Math.Round(tp1Lots, GetMinLotDecimalPlace(Symbol, MinLot), MidpointRounding.AwayFromZero);
                totalLots -= tp1Lots;
            }

            if (manager.TP2LotPercentage > 0)
            {
                tp2Share = this.LotSize * (manager.TP2LotPercentage / 100.0);
                // The test is strict, so a remainder equal to the share takes the else branch,
                // which gives the same amount. Once the remainder reaches 0, this and later levels
                // get 0 lots. Example: LotSize 0.02, MinLot 0.01 and 10 percent per level give TP1
                // 0.01, TP2 0.01 and TP3 0.
                if (totalLots > tp2Share)
                {
                    tp2Lots = (tp2Share < MinLot) ? MinLot : tp2Share;
                }
                else
                {
                    tp2Lots = totalLots;
                }
                tp2Lots = Math.Round(tp2Lots, GetMinLotDecimalPlace(Symbol, MinLot), MidpointRounding.AwayFromZero);
                totalLots -= tp2Lots;
            }

            if (manager.TP3LotPercentage > 0)
            {
                tp3Share = this.LotSize * (manager.TP3LotPercentage / 100.0);
                if (totalLots > tp3Share)
                {
                    tp3Lots = (tp3Share < MinLot) ? MinLot : tp3Share;
                }
                else
                {
                    tp3Lots = totalLots;
                }
                tp3Lots = Math.Round(tp3Lots, GetMinLotDecimalPlace(Symbol, MinLot), MidpointRounding.AwayFromZero);
                totalLots -= tp3Lots;
            }

            if (manager.TP4LotPercentage > 0)
            {
                tp4Share = this.LotSize * (manager.TP4LotPercentage / 100.0);
                if (totalLots > tp4Share)
                {
                    tp4Lots = (tp4Share < MinLot) ? MinLot : tp4Share;
                }
                else
                {
                    tp4Lots = totalLots;
                }
                tp4Lots = Math.Round(tp4Lots, GetMinLotDecimalPlace(Symbol, MinLot), MidpointRounding.AwayFromZero);
                totalLots -= tp4Lots;
            }

            // A level is switched on only if it received more than 0 lots, so a profile's own
            // UseTP flags are always replaced.
            useTP1 = tp1Lots > 0.0;
            useTP2 = tp2Lots > 0.0;
            useTP3 = tp3Lots > 0.0;
            useTP4 = tp4Lots > 0.0;

            manager.UseTP1 = useTP1;
            manager.UseTP2 = useTP2;
            manager.UseTP3 = useTP3;
            manager.UseTP4 = useTP4;

            // Levels that end up unused keep the profile's stored TP lot size. Only the flag tells
            // callers to ignore it.
            if (manager.UseTP1)
            {
                manager.TP1LotSize = tp1Lots;
            }
            if (manager.UseTP2)
            {
                manager.TP2LotSize = tp2Lots;
            }
            if (manager.UseTP3)
            {
                manager.TP3LotSize = tp3Lots;
            }
            if (manager.UseTP4)
            {
                manager.TP4LotSize = tp4Lots;
            }
            return manager;
        }

        /// <summary>
        /// Counts the characters after the first '.' in MinLot's invariant-culture text: 0.01 gives
        /// 2 and 0.1 gives 1. With no '.', IndexOf returns -1, so the whole string is counted: 1
        /// gives 1 and 10 gives 2. The Symbol argument is not read.
        /// </summary>
        public int GetMinLotDecimalPlace(string Symbol, double MinLot)
        {
            string minLotText = MinLot.ToString(CultureInfo.InvariantCulture);
            return minLotText.Substring((minLotText.IndexOf(".") + 1)).Length;
        }

        // Properties
        public object BoundControl
        {
            get
            {
                return this._BoundControl;
            }
            set
            {
                this._BoundControl = value;
            }
        }

        [Bindable(false)]
        public enAccountCurrency Currency
        {
            get
            {
                return this._Currency;
            }
            set
            {
                this._Currency = value;
            }
        }

        public int AccountNumber
        {
            get
            {
                return this._AccountNumber;
            }
            set
            {
                this._AccountNumber = value;
            }
        }

        public string BrokerName
        {
            get
            {
                return this._BrokerName;
            }
            set
            {
                this._BrokerName = value;
            }
        }

        /// <summary>
        /// Changing the manager reference also announces the names of values derived from it.
        /// Assigning the same object again raises nothing.
        /// </summary>
        [Bindable(false)]
        public TradeManager Manager
        {
            get
            {
                return this._TradeManager;
            }
            set
            {
                if (ReferenceEquals(this._TradeManager, value))
                {
                    return;
                }
                this._TradeManager = value;
                this.NotifyPropertyChanged1("Manager");
                this.NotifyPropertyChanged1("IsManaged");
                this.NotifyPropertyChanged1("HasBE");
                this.NotifyPropertyChanged1("HasTPLots");
            }
        }

        /// <summary>
        /// The getter is false when there is no manager and otherwise follows the manager's own
        /// IsUserManaged. Assigning this property changes nothing.
        /// </summary>
        public bool IsUserManaged
        {
            get
            {
                return ((this._TradeManager != null) && this._TradeManager.IsUserManaged);
            }
            set
            {
            }
        }

        /// <summary>
        /// The value is stored only when it changes, and no notification is raised. Risk reads it
        /// when the Forex or CFD formula is used.
        /// </summary>
        public double TickValue
        {
            get
            {
                return this._TickValue;
            }
            set
            {
                if (!value.Equals(this._TickValue))
                {
                    this._TickValue = value;
                }
            }
        }

        /// <summary>
        /// The value is stored without notification. Risk compares it exactly against four tick
        /// sizes to choose its pip value formula.
        /// </summary>
        public double TickSize
        {
            get
            {
                return this._TickSize;
            }
            set
            {
                if (!value.Equals(this._TickSize))
                {
                    this._TickSize = value;
                }
            }
        }

        public int Ticket
        {
            get
            {
                return this._Ticket;
            }
            set
            {
                if (value.Equals(this._Ticket))
                {
                    return;
                }
                this._Ticket = value;
                this.NotifyPropertyChanged1("Ticket");
            }
        }

        public DateTime OpenedDateTime
        {
            get
            {
                return this._OpenedDateTime;
            }
            set
            {
                if (value.Equals(this._OpenedDateTime))
                {
                    return;
                }
                this._OpenedDateTime = value;
                this.NotifyPropertyChanged1("OpenedDateTime");
            }
        }

        /// <summary>
        /// IsClosed is derived from this date, so both names are announced together.
        /// </summary>
        public DateTime ClosedDateTime
        {
            get
            {
                return this._ClosedDateTime;
            }
            set
            {
                if (value.Equals(this._ClosedDateTime))
                {
                    return;
                }
                this._ClosedDateTime = value;
                this.NotifyPropertyChanged1("ClosedDateTime");
                this.NotifyPropertyChanged1("IsClosed");
            }
        }

        public double OrderClosePrice
        {
            get
            {
                return this._OrderClosePrice;
            }
            set
            {
                if (value.Equals(this._OrderClosePrice))
                {
                    return;
                }
                this._OrderClosePrice = value;
                this.NotifyPropertyChanged1("OrderClosePrice");
            }
        }

        /// <summary>
        /// An open trade carries Globals.NULL_EXPIRATION_DATE() as its close time. Any other value,
        /// including DateTime.MinValue, counts as closed.
        /// </summary>
        public bool IsClosed
        {
            get
            {
                return !this.ClosedDateTime.Equals(Globals.NULL_EXPIRATION_DATE());
            }
        }

        public TradeDirection Direction
        {
            get
            {
                return this._Direction;
            }
            set
            {
                if (!value.Equals(this._Direction))
                {
                    this._Direction = value;
                    this.NotifyPropertyChanged1("Direction");
                }
            }
        }

        public double LotSize
        {
            get
            {
                return this._LotSize;
            }
            set
            {
                if (value.Equals(this._LotSize))
                {
                    return;
                }
                this._LotSize = value;
                this.NotifyPropertyChanged1("LotSize");
            }
        }

        /// <summary>
        /// The check calls value.Equals, so assigning null throws a NullReferenceException instead
        /// of clearing the symbol.
        /// </summary>
        public string Symbol
        {
            get
            {
                return this._Symbol;
            }
            set
            {
                if (value.Equals(this._Symbol))
                {
                    return;
                }
                this._Symbol = value;
                this.NotifyPropertyChanged1("Symbol");
            }
        }

        /// <summary>
        /// Uses plain == on doubles. Each real change announces OrderProfit and a second, dependent
        /// property name read from EncryptedStrings.
        /// </summary>
        public double OrderProfit
        {
            get
            {
                return this._OrderProfit;
            }
            set
            {
                if (this._OrderProfit == value)
                {
                    return;
                }
                this._OrderProfit = value;
                this.NotifyPropertyChanged1("OrderProfit");
                this.NotifyPropertyChanged1(EncryptedStrings.Get(5726));
            }
        }

        public double OrderOpenPrice
        {
            get
            {
                return this._OrderOpenPrice;
            }
            set
            {
                if (value.Equals(this._OrderOpenPrice))
                {
                    return;
                }
                this._OrderOpenPrice = value;
                this.NotifyPropertyChanged1("OrderOpenPrice");
            }
        }

        /// <summary>
        /// Applies a new market price with a jump filter. Once a first price has been accepted, a
        /// move bigger than FlashSize / Digits counts as a flash. The first MaxFlashesIgnored
        /// flashes in a row are dropped, and later ones are applied. Example: Digits 10000 gives a
        /// limit of 0.05. From 1.1000, three updates of 1.2000 in a row are dropped, dropped, then
        /// applied. Because the count stays above the limit until an in-range update, any further
        /// jumps in that run apply at once. With Digits 0 the limit is infinite, so no update
        /// counts as a flash.
        /// </summary>
        public double CurrentPrice
        {
            get
            {
                return this._CurrentPrice;
            }
            set
            {
                double flashLimit = 0.0;
                double change = 0.0;
                if (this._LastUpdatedDateTime == DateTime.MinValue)
                {
                    flashLimit = double.MaxValue;
                }
                else
                {
                    flashLimit = FlashSize / this.Digits;
                }
                // The change is measured from the last accepted price, not from the last flash.
                // Repeated flashes at the same level therefore keep counting as jumps.
                change = value - this._CurrentPrice;
                if ((change > flashLimit) || (change < -flashLimit))
                {
                    this._flashesCount++;
                    if (this._flashesCount <= MaxFlashesIgnored)
                    {
                        change = 0.0;
                    }
                    this._flashPrice = value;
                }
                else
                {
                    this._flashesCount = 0;
                }
                // An ignored flash or an identical price returns here. No timestamp is recorded,
                // decPips is not recomputed and nothing is announced.
                if (change == 0.0)
                {
                    return;
                }
                this._CurrentPrice += change;
                // Recorded only for applied changes. It also moves the jump filter out of its
                // first-price mode.
                this._LastUpdatedDateTime = DateTime.Now;
                // Buy measures profit as price above entry, Sell as price below it. Any other
                // direction, including pending orders, caches 0. Example: a Buy opened at 1.1000,
                // now at 1.1025 with Digits 10000, caches about 25.
                if (this.Direction == TradeDirection.Buy)
                {
                    if (this.CurrentPrice == this.OrderOpenPrice)
                    {
                        this._decPipsVal = new decimal(0);
                    }
                    else
                    {
                        this._decPipsVal = Convert.ToDecimal((this.CurrentPrice - this.OrderOpenPrice) * this.Digits);
                    }
                }
                else if (this._Direction == TradeDirection.Sell)
                {
                    if (this.CurrentPrice == this.OrderOpenPrice)
                    {
                        this._decPipsVal = new decimal(0);
                    }
                    else
                    {
                        this._decPipsVal = Convert.ToDecimal((this.OrderOpenPrice - this.CurrentPrice) * this.Digits);
                    }
                }
                else
                {
                    this._decPipsVal = new decimal(0);
                }
                this.NotifyPropertyChanged1("decPips");
                this.NotifyPropertyChanged1("CurrentPrice");
            }
        }

        public double FlashPrice
        {
            get
            {
                return this._flashPrice;
            }
        }

        /// <summary>
        /// Any change marks the stop as set, even a change to 0. StopInPips depends on it, so that
        /// name is announced too.
        /// </summary>
        public double OrderStopLoss
        {
            get
            {
                return this._OrderStopLoss;
            }
            set
            {
                if (value.Equals(this._OrderStopLoss))
                {
                    return;
                }
                this._OrderStopLoss = value;
                this._SLIsSet = true;
                this.NotifyPropertyChanged1("OrderStopLoss");
                this.NotifyPropertyChanged1("StopInPips");
            }
        }

        /// <summary>
        /// Any change marks the take profit as set. Only TargetInPips is announced, not
        /// OrderTakeProfit itself.
        /// </summary>
        public double OrderTakeProfit
        {
            get
            {
                return this._OrderTakeProfit;
            }
            set
            {
                if (value.Equals(this._OrderTakeProfit))
                {
                    return;
                }
                this._OrderTakeProfit = value;
                this._TPIsSet = true;
                this.NotifyPropertyChanged1("TargetInPips");
            }
        }

        /// <summary>
        /// As with Symbol, assigning null throws inside value.Equals.
        /// </summary>
        public string OrderComment
        {
            get
            {
                return this._OrderComment;
            }
            set
            {
                if (value.Equals(this._OrderComment))
                {
                    return;
                }
                this._OrderComment = value;
                this.NotifyPropertyChanged1("OrderComment");
            }
        }

        public int MagicNumber
        {
            get
            {
                return this._MagicNumber;
            }
            set
            {
                if (!value.Equals(this._MagicNumber))
                {
                    this._MagicNumber = value;
                    this.NotifyPropertyChanged1("MagicNumber");
                }
            }
        }

        /// <summary>
        /// The time-open text and the minute count are computed from this value, so both are
        /// announced with it.
        /// </summary>
        public DateTime CurrentTime
        {
            get
            {
                return this._CurrentTime;
            }
            set
            {
                if (!value.Equals(this._CurrentTime))
                {
                    this._CurrentTime = value;
                    this.NotifyPropertyChanged1("CurrentTime");
                    this.NotifyPropertyChanged1("TimeOpenString");
                    this.NotifyPropertyChanged1("MinutesOpen");
                }
            }
        }

        public bool IsSettingTPSL
        {
            get
            {
                return this._IsSettingTPSL;
            }
            set
            {
                this._IsSettingTPSL = value;
            }
        }

        public double AccountBalance
        {
            get
            {
                return this._AccountBalance;
            }
            set
            {
                this._AccountBalance = value;
            }
        }

        [Bindable(false)]
        public enProfitCalcMode ProfitCalcMode
        {
            get
            {
                return this._ProfitCalcMode;
            }
            set
            {
                this._ProfitCalcMode = value;
            }
        }

        public DateTime LastSetDateTime
        {
            get
            {
                return this._LastSetDateTime;
            }
            set
            {
                if (!value.Equals(this._LastSetDateTime))
                {
                    this._LastSetDateTime = value;
                    this.NotifyPropertyChanged1(EncryptedStrings.Get(6064));
                }
            }
        }

        /// <summary>
        /// Used as a plain multiplier to turn price differences into pips everywhere here, and as
        /// the divisor of the CurrentPrice jump limit. Setting it raises no notification.
        /// </summary>
        public int Digits
        {
            get
            {
                return this._Digits;
            }
            set
            {
                this._Digits = value;
            }
        }

        public bool TPIsSet
        {
            get
            {
                return this._TPIsSet;
            }
            set
            {
                this._TPIsSet = value;
            }
        }

        public bool SLIsSet
        {
            get
            {
                return this._SLIsSet;
            }
            set
            {
                this._SLIsSet = value;
            }
        }

        [Bindable(false)]
        public bool HasEventRaised
        {
            get
            {
                return this._HasEventRaised;
            }
            set
            {
                this._HasEventRaised = value;
            }
        }

        /// <summary>
        /// Has no equality check, so every assignment announces IsClosing and the close-state text,
        /// even when the value is the same.
        /// </summary>
        [Bindable(false)]
        public bool IsClosing
        {
            get
            {
                return this._isClosing;
            }
            set
            {
                this._isClosing = value;
                this.NotifyPropertyChanged1("IsClosing");
                this.NotifyPropertyChanged1("StringCloseState");
            }
        }

        [Bindable(false)]
        public int FlashesCount
        {
            get
            {
                return this._flashesCount;
            }
        }

        public string StringCloseState
        {
            get
            {
                if (this.IsClosing)
                {
                    return EncryptedStrings.Get(6156);
                }
                return EncryptedStrings.Get(6180);
            }
        }

        /// <summary>
        /// A trade counts as complete only when both a stop loss and a take profit are set
        /// (non-zero) and it is a market Buy or Sell. Pending orders are never complete.
        /// </summary>
        [Bindable(false)]
        public bool IsComplete
        {
            get
            {
                if (this._OrderStopLoss == 0.0)
                {
                    return false;
                }
                if (this._OrderTakeProfit == 0.0)
                {
                    return false;
                }
                return (this._Direction == TradeDirection.Buy) || (this._Direction == TradeDirection.Sell);
            }
        }

        public bool IsManaged
        {
            get
            {
                return (this._TradeManager != null);
            }
        }

        public string OrderProfitString
        {
            get
            {
                // Puts the account currency's symbol in front of the profit, formatted with a
                // pattern read from EncryptedStrings.
                return Globals.GetCurrencySymbolByCurrency(this._Currency) + this.OrderProfit.ToString(EncryptedStrings.Get(6194));
            }
        }

        public string RiskCurrencyString
        {
            get
            {
                return Globals.GetCurrencySymbolByCurrency(this._Currency) + this.Risk.ToString(EncryptedStrings.Get(6202));
            }
        }

        /// <summary>
        /// Returns -1.0 when no stop loss is set. Otherwise it turns the stop distance in pips
        /// (entry to stop, signed the same way as StopInPips) into account currency. Forex chooses
        /// a pip value from an exact TickSize match, and a TickSize matching none of the four gives
        /// risk 0. Example: TickSize 1E-05, TickValue 1.0 and LotSize 0.5 give a pip value of 5.0,
        /// so a 20-pip stop is 100. CFD uses TickValue / 10 per pip. Any other ProfitCalcMode gives
        /// 0. A stop beyond entry on the profit side makes the result negative.
        /// </summary>
        public double Risk
        {
            get
            {
                if (this._OrderStopLoss == 0.0)
                {
                    return -1.0;
                }
                // Convert.ToInt32 rounds to the nearest whole number, with ties to even, so small
                // floating-point errors such as 19.9999999 still give 20 pips.
                int stopPips = 0;
                if (this.Direction == TradeDirection.Buy)
                {
                    stopPips = Convert.ToInt32((this.OrderOpenPrice - this.OrderStopLoss) * this.Digits);
                }
                else if (this._Direction == TradeDirection.Sell)
                {
                    stopPips = Convert.ToInt32((this.OrderStopLoss - this.OrderOpenPrice) * this.Digits);
                }
                else if (this._Direction == TradeDirection.BuyLimit)
                {
                    stopPips = Convert.ToInt32((this.OrderOpenPrice - this.OrderStopLoss) * this.Digits);
                }
                else if (this._Direction == TradeDirection.BuyStop)
                {
                    stopPips = Convert.ToInt32((this.OrderOpenPrice - this.OrderStopLoss) * this.Digits);
                }
                else if (this._Direction == TradeDirection.SellLimit)
                {
                    stopPips = Convert.ToInt32((this.OrderStopLoss - this.OrderOpenPrice) * this.Digits);
                }
                else if (this._Direction == TradeDirection.SellStop)
                {
                    stopPips = Convert.ToInt32((this.OrderStopLoss - this.OrderOpenPrice) * this.Digits);
                }

                double risk = 0.0;
                switch (this._ProfitCalcMode)
                {
                    case enProfitCalcMode.Forex:
                        double pipValue = 0.0;
                        if (this._TickSize == 0.0001)
                        {
                            pipValue = this._TickValue * (this.LotSize / 0.1) / 10.0;
                        }
                        else if (this._TickSize == 1E-05)
                        {
                            pipValue = this._TickValue * (this.LotSize / 0.1);
                        }
                        else if (this._TickSize == 0.001)
                        {
                            pipValue = this._TickValue * (this.LotSize / 0.1);
                        }
                        else if (this._TickSize == 0.01)
                        {
                            pipValue = this._TickValue * (this.LotSize / 0.1) / 10.0;
                        }
                        risk = pipValue * stopPips;
                        break;

                    case enProfitCalcMode.CFD:
                        risk = this._TickValue / 10.0 * stopPips;
                        break;
                }
                return risk;
            }
        }

        /// <summary>
        /// Returns characters 4 to 6 of Symbol, so "EURUSD" gives "USD". A symbol shorter than six
        /// characters throws an ArgumentOutOfRangeException.
        /// </summary>
        public string CounterCurrency
        {
            get
            {
                return this._Symbol.Substring(3, 3);
            }
        }

        /// <summary>
        /// Shows the manager's summary, or a fixed text from EncryptedStrings when the trade has no
        /// manager.
        /// </summary>
        public string TMSummary
        {
            get
            {
                if (this._TradeManager != null)
                {
                    return this._TradeManager.Summary;
                }
                return EncryptedStrings.Get(6210);
            }
        }

        /// <summary>
        /// Unlike decPips, this is recomputed from current fields on every read and rounded to a
        /// whole number. Only market Buy and Sell trades get a value; every other direction gives
        /// 0. A zero current or open price is logged as an error and gives 0 instead of a huge pip
        /// count.
        /// </summary>
        public int Pips
        {
            get
            {
                if (this.Direction == TradeDirection.Buy)
                {
                    if ((this.CurrentPrice == 0.0) || (this.OrderOpenPrice == 0.0))
                    {
                        Log.Instance.LogError(new Exception(EncryptedStrings.Get(6216)), EncryptedStrings.Get(6290), string.Format(EncryptedStrings.Get(6314), this.CurrentPrice, this.OrderOpenPrice));
                        return 0;
                    }
                    return Convert.ToInt32((this.CurrentPrice - this.OrderOpenPrice) * this.Digits);
                }
                if (this._Direction == TradeDirection.Sell)
                {
                    if ((this.CurrentPrice == 0.0) || (this.OrderOpenPrice == 0.0))
                    {
                        Log.Instance.LogError(new Exception(EncryptedStrings.Get(6382)), EncryptedStrings.Get(6456), string.Format(EncryptedStrings.Get(6480), this.CurrentPrice, this.OrderOpenPrice));
                        return 0;
                    }
                    return Convert.ToInt32((this.OrderOpenPrice - this.CurrentPrice) * this.Digits);
                }
                return 0;
            }
        }

        public decimal decPips
        {
            get
            {
                return this._decPipsVal;
            }
        }

        /// <summary>
        /// Positive when the stop sits on the losing side of entry: below entry for buy types and
        /// above it for sell types. It is 0 when no stop is set or the direction is NotSet.
        /// </summary>
        public int StopInPips
        {
            get
            {
                if (this.OrderStopLoss == 0.0)
                {
                    return 0;
                }
                if (this.Direction == TradeDirection.Buy)
                {
                    return Convert.ToInt32((this.OrderOpenPrice - this.OrderStopLoss) * this.Digits);
                }
                if (this._Direction == TradeDirection.Sell)
                {
                    return Convert.ToInt32((this.OrderStopLoss - this.OrderOpenPrice) * this.Digits);
                }
                if (this._Direction == TradeDirection.BuyLimit)
                {
                    return Convert.ToInt32((this.OrderOpenPrice - this.OrderStopLoss) * this.Digits);
                }
                if (this._Direction == TradeDirection.BuyStop)
                {
                    return Convert.ToInt32((this.OrderOpenPrice - this.OrderStopLoss) * this.Digits);
                }
                if (this._Direction == TradeDirection.SellLimit)
                {
                    return Convert.ToInt32((this.OrderStopLoss - this.OrderOpenPrice) * this.Digits);
                }
                if (this._Direction == TradeDirection.SellStop)
                {
                    return Convert.ToInt32((this.OrderStopLoss - this.OrderOpenPrice) * this.Digits);
                }
                return 0;
            }
        }

        /// <summary>
        /// Measures from the current price instead of entry. This is the room left before the stop
        /// triggers, for market trades only. Example: a Buy at 1.1050 with its stop at 1.1000 and
        /// Digits 10000 gives 50.
        /// </summary>
        public int StopPipsFromMarket
        {
            get
            {
                if (this.OrderStopLoss == 0.0)
                {
                    return 0;
                }
                if (this.Direction == TradeDirection.Buy)
                {
                    return Convert.ToInt32((this.CurrentPrice - this.OrderStopLoss) * this.Digits);
                }
                if (this._Direction == TradeDirection.Sell)
                {
                    return Convert.ToInt32((this.OrderStopLoss - this.CurrentPrice) * this.Digits);
                }
                return 0;
            }
        }

        /// <summary>
        /// Positive when the target lies on the profitable side of entry for the order type. It is
        /// 0 when no take profit is set or the direction is NotSet.
        /// </summary>
        public int TargetInPips
        {
            get
            {
                if (this.OrderTakeProfit == 0.0)
                {
                    return 0;
                }
                if (this.Direction == TradeDirection.Buy)
                {
                    return Convert.ToInt32((this.OrderTakeProfit - this.OrderOpenPrice) * this.Digits);
                }
                if (this._Direction == TradeDirection.Sell)
                {
                    return Convert.ToInt32((this.OrderOpenPrice - this.OrderTakeProfit) * this.Digits);
                }
                if (this._Direction == TradeDirection.BuyLimit)
                {
                    return Convert.ToInt32((this.OrderTakeProfit - this.OrderOpenPrice) * this.Digits);
                }
                if (this._Direction == TradeDirection.BuyStop)
                {
                    return Convert.ToInt32((this.OrderTakeProfit - this.OrderOpenPrice) * this.Digits);
                }
                if (this._Direction == TradeDirection.SellLimit)
                {
                    return Convert.ToInt32((this.OrderOpenPrice - this.OrderTakeProfit) * this.Digits);
                }
                if (this._Direction == TradeDirection.SellStop)
                {
                    return Convert.ToInt32((this.OrderOpenPrice - this.OrderTakeProfit) * this.Digits);
                }
                return 0;
            }
        }

        /// <summary>
        /// Each order type maps to its own label from EncryptedStrings. NotSet and unknown values
        /// give an empty string.
        /// </summary>
        public string DirectionString
        {
            get
            {
                switch (this.Direction)
                {
                    case TradeDirection.Buy:
                        return EncryptedStrings.Get(6548);
                    case TradeDirection.Sell:
                        return EncryptedStrings.Get(6558);
                    case TradeDirection.BuyLimit:
                        return EncryptedStrings.Get(6570);
                    case TradeDirection.SellLimit:
                        return EncryptedStrings.Get(6592);
                    case TradeDirection.BuyStop:
                        return EncryptedStrings.Get(6616);
                    case TradeDirection.SellStop:
                        return EncryptedStrings.Get(6636);
                    case TradeDirection.NotSet:
                        return "";
                    default:
                        return "";
                }
            }
        }

        /// <summary>
        /// A fraction of the balance, not a percentage: a risk of 100 on a balance of 5000 gives
        /// 0.02. With no stop loss, Risk's -1 sentinel is reported as 1.0, which treats the whole
        /// balance as at risk.
        /// </summary>
        public double AccountRiskPercentDouble
        {
            get
            {
                if (this.Risk == -1.0)
                {
                    return 1.0;
                }
                return this.Risk / this._AccountBalance;
            }
        }

        /// <summary>
        /// Same fraction as AccountRiskPercentDouble, formatted with a pattern from
        /// EncryptedStrings. With no stop loss it shows a fixed text instead.
        /// </summary>
        public string AccountRiskPercent
        {
            get
            {
                if (this.Risk == -1.0)
                {
                    return EncryptedStrings.Get(6658);
                }
                return (this.Risk / this._AccountBalance).ToString(EncryptedStrings.Get(6670));
            }
        }

        /// <summary>
        /// The fraction of the target reached. Example: 15 pips gained toward a 30-pip target gives
        /// 0.5. Losing or flat trades, and trades without a take profit, report 0.
        /// </summary>
        public double PercentOfTarget
        {
            get
            {
                if (this.OrderTakeProfit != 0.0)
                {
                    if (this.Pips > 0)
                    {
                        return (double)this.Pips / this.TargetInPips;
                    }
                    return 0.0;
                }
                return 0.0;
            }
        }

        /// <summary>
        /// True once the stop has moved to or past entry on the profitable side, so hitting it
        /// cannot lose money. Pending orders and trades without a stop are never risk free.
        /// </summary>
        public bool IsRiskFree
        {
            get
            {
                if (this._OrderStopLoss == 0.0)
                {
                    return false;
                }
                if (this._Direction == TradeDirection.Buy)
                {
                    return this._OrderStopLoss >= this._OrderOpenPrice;
                }
                if (this._Direction == TradeDirection.Sell)
                {
                    return this._OrderStopLoss <= this._OrderOpenPrice;
                }
                return false;
            }
        }

        /// <summary>
        /// Shown only for managed trades whose manager uses break-even. It is a check when the stop
        /// is at or past entry, and a delete icon when there is no stop or the stop is still on the
        /// losing side. Pending orders get no image.
        /// </summary>
        public System.Drawing.Image RiskFreeImage
        {
            get
            {
                if (this._TradeManager == null)
                {
                    return null;
                }
                if (!this._TradeManager.UseBE)
                {
                    return null;
                }
                if (this._OrderStopLoss == 0.0)
                {
                    return Properties.Resources.delete;
                }
                if (this._Direction == TradeDirection.Buy)
                {
                    if (this._OrderStopLoss >= this._OrderOpenPrice)
                    {
                        return Properties.Resources.check;
                    }
                    return Properties.Resources.delete;
                }
                if (this._Direction == TradeDirection.Sell)
                {
                    if (this._OrderStopLoss <= this._OrderOpenPrice)
                    {
                        return Properties.Resources.check;
                    }
                    return Properties.Resources.delete;
                }
                return null;
            }
        }

        public string TimeOpenString
        {
            get
            {
                // Either date holding the null-expiration sentinel means the trade has no usable
                // open or current time, so no text is produced.
                if (this._OpenedDateTime == Globals.NULL_EXPIRATION_DATE())
                {
                    return "";
                }
                if (this._CurrentTime == Globals.NULL_EXPIRATION_DATE())
                {
                    return "";
                }
                long days = Microsoft.VisualBasic.DateAndTime.DateDiff(Microsoft.VisualBasic.DateInterval.Day, this._OpenedDateTime, this._CurrentTime, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1);
                long hours = Microsoft.VisualBasic.DateAndTime.DateDiff(Microsoft.VisualBasic.DateInterval.Hour, this._OpenedDateTime, this._CurrentTime, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1);
                long minutes = Microsoft.VisualBasic.DateAndTime.DateDiff(Microsoft.VisualBasic.DateInterval.Minute, this._OpenedDateTime, this._CurrentTime, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1);
                // DateDiff gives whole elapsed days, hours and minutes, so the larger units are
                // subtracted to leave remainders: 26h 5m gives days 1, hours 26 - 24 = 2, minutes
                // 1565 - 1440 - 120 = 5.
                if (days > 0L)
                {
                    hours -= days * 24L;
                    minutes -= days * 1440L;
                }
                if (hours > 0L)
                {
                    minutes -= hours * 60L;
                }
                StringBuilder builder = new StringBuilder();
                if (days > 0L)
                {
                    builder.Append(days + EncryptedStrings.Get(6676));
                }
                if (hours > 0L)
                {
                    builder.Append(hours + EncryptedStrings.Get(6694));
                }
                // One minute and several minutes use different suffixes from EncryptedStrings.
                if (minutes > 0L)
                {
                    if (minutes == 1L)
                    {
                        builder.Append(minutes + EncryptedStrings.Get(6714));
                    }
                    else
                    {
                        builder.Append(minutes + EncryptedStrings.Get(6732));
                    }
                }
                else
                {
                    // This fixed text is appended whenever the minute remainder is not positive.
                    // So an exact whole number of hours still ends with it after the hour part.
                    builder.Append(EncryptedStrings.Get(6752));
                }
                return builder.ToString();
            }
        }

        /// <summary>
        /// Whole minutes between OpenedDateTime and CurrentTime. This is the same count
        /// TimeOpenString starts from before taking out days and hours.
        /// </summary>
        public long MinutesOpen
        {
            get
            {
                return Microsoft.VisualBasic.DateAndTime.DateDiff(Microsoft.VisualBasic.DateInterval.Minute, this._OpenedDateTime, this._CurrentTime, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1);
            }
        }

        /// <summary>
        /// Places the open time on the local clock by subtracting the elapsed minutes from
        /// DateTime.Now. It is accurate only to the minute and shifts as CurrentTime is updated.
        /// </summary>
        public DateTime LocalTimeOpen
        {
            get
            {
                return DateTime.Now.AddMinutes((double)(this.MinutesOpen * -1L));
            }
        }

        /// <summary>
        /// The local DateTime.Now of the last price change that CurrentPrice applied. It stays
        /// DateTime.MinValue until the first one.
        /// </summary>
        public DateTime LastUpdatedDateTime
        {
            get
            {
                return this._LastUpdatedDateTime;
            }
        }
    }
}
