namespace GARRATOR.Base.Data
{
    using System;
    using System.Collections.Generic;
    using System.Data.Linq.Mapping;

    /// <summary>
    /// The TicketHistory columns that DataManager.InsertHistory fills besides the trade itself: the
    /// account's figures when the order was read, the symbol's values and the trade manager's
    /// settings carried in the order comment.
    /// </summary>
    public partial class TicketHistoryEntity
    {
        private decimal? _AccountBalance;
        [Column(Storage = "_AccountBalance", DbType = "Decimal(18,5)")]
        public decimal? AccountBalance { get { return this._AccountBalance; } set { this.SetColumn(ref this._AccountBalance, value, "AccountBalance"); } }

        private string _AccountCurrency;
        [Column(Storage = "_AccountCurrency", DbType = "NVarChar(10)")]
        public string AccountCurrency { get { return this._AccountCurrency; } set { this.SetColumn(ref this._AccountCurrency, value, "AccountCurrency"); } }

        private decimal? _AccountEquity;
        [Column(Storage = "_AccountEquity", DbType = "Decimal(18,5)")]
        public decimal? AccountEquity { get { return this._AccountEquity; } set { this.SetColumn(ref this._AccountEquity, value, "AccountEquity"); } }

        private decimal? _AccountFreeMargin;
        [Column(Storage = "_AccountFreeMargin", DbType = "Decimal(18,5)")]
        public decimal? AccountFreeMargin { get { return this._AccountFreeMargin; } set { this.SetColumn(ref this._AccountFreeMargin, value, "AccountFreeMargin"); } }

        private int? _AccountLeverage;
        [Column(Storage = "_AccountLeverage", DbType = "Int")]
        public int? AccountLeverage { get { return this._AccountLeverage; } set { this.SetColumn(ref this._AccountLeverage, value, "AccountLeverage"); } }

        private decimal? _AccountMargin;
        [Column(Storage = "_AccountMargin", DbType = "Decimal(18,5)")]
        public decimal? AccountMargin { get { return this._AccountMargin; } set { this.SetColumn(ref this._AccountMargin, value, "AccountMargin"); } }

        private decimal? _AccountProfit;
        [Column(Storage = "_AccountProfit", DbType = "Decimal(18,5)")]
        public decimal? AccountProfit { get { return this._AccountProfit; } set { this.SetColumn(ref this._AccountProfit, value, "AccountProfit"); } }

        private DateTime? _Expiration;
        [Column(Storage = "_Expiration", DbType = "DateTime")]
        public DateTime? Expiration { get { return this._Expiration; } set { this.SetColumn(ref this._Expiration, value, "Expiration"); } }

        private decimal? _Swap;
        [Column(Storage = "_Swap", DbType = "Decimal(18,5)")]
        public decimal? Swap { get { return this._Swap; } set { this.SetColumn(ref this._Swap, value, "Swap"); } }

        private decimal? _AccountCommission;
        [Column(Storage = "_AccountCommission", DbType = "Decimal(18,5)")]
        public decimal? AccountCommission { get { return this._AccountCommission; } set { this.SetColumn(ref this._AccountCommission, value, "AccountCommission"); } }

        private decimal? _AccountCredit;
        [Column(Storage = "_AccountCredit", DbType = "Decimal(18,5)")]
        public decimal? AccountCredit { get { return this._AccountCredit; } set { this.SetColumn(ref this._AccountCredit, value, "AccountCredit"); } }

        private string _AccountName;
        [Column(Storage = "_AccountName", DbType = "NVarChar(100)")]
        public string AccountName { get { return this._AccountName; } set { this.SetColumn(ref this._AccountName, value, "AccountName"); } }

        private decimal? _AccountStopoutLevel;
        [Column(Storage = "_AccountStopoutLevel", DbType = "Decimal(18,5)")]
        public decimal? AccountStopoutLevel { get { return this._AccountStopoutLevel; } set { this.SetColumn(ref this._AccountStopoutLevel, value, "AccountStopoutLevel"); } }

        private decimal? _AccountStopoutMode;
        [Column(Storage = "_AccountStopoutMode", DbType = "Decimal(18,5)")]
        public decimal? AccountStopoutMode { get { return this._AccountStopoutMode; } set { this.SetColumn(ref this._AccountStopoutMode, value, "AccountStopoutMode"); } }

        private decimal? _AccountTradeAllowed;
        [Column(Storage = "_AccountTradeAllowed", DbType = "Decimal(18,5)")]
        public decimal? AccountTradeAllowed { get { return this._AccountTradeAllowed; } set { this.SetColumn(ref this._AccountTradeAllowed, value, "AccountTradeAllowed"); } }

        private decimal? _AccountTradeExpert;
        [Column(Storage = "_AccountTradeExpert", DbType = "Decimal(18,5)")]
        public decimal? AccountTradeExpert { get { return this._AccountTradeExpert; } set { this.SetColumn(ref this._AccountTradeExpert, value, "AccountTradeExpert"); } }

        private decimal? _BreakEven;
        [Column(Storage = "_BreakEven", DbType = "Decimal(18,5)")]
        public decimal? BreakEven { get { return this._BreakEven; } set { this.SetColumn(ref this._BreakEven, value, "BreakEven"); } }

        private decimal? _PipValue;
        [Column(Storage = "_PipValue", DbType = "Decimal(18,5)")]
        public decimal? PipValue { get { return this._PipValue; } set { this.SetColumn(ref this._PipValue, value, "PipValue"); } }

        private decimal? _TickValue;
        [Column(Storage = "_TickValue", DbType = "Decimal(18,5)")]
        public decimal? TickValue { get { return this._TickValue; } set { this.SetColumn(ref this._TickValue, value, "TickValue"); } }

        private decimal? _PrimaryTakeProfit;
        [Column(Storage = "_PrimaryTakeProfit", DbType = "Decimal(18,5)")]
        public decimal? PrimaryTakeProfit { get { return this._PrimaryTakeProfit; } set { this.SetColumn(ref this._PrimaryTakeProfit, value, "PrimaryTakeProfit"); } }

        private decimal? _SecondaryTakeProfit;
        [Column(Storage = "_SecondaryTakeProfit", DbType = "Decimal(18,5)")]
        public decimal? SecondaryTakeProfit { get { return this._SecondaryTakeProfit; } set { this.SetColumn(ref this._SecondaryTakeProfit, value, "SecondaryTakeProfit"); } }

        private decimal? _LimitTakeProfit;
        [Column(Storage = "_LimitTakeProfit", DbType = "Decimal(18,5)")]
        public decimal? LimitTakeProfit { get { return this._LimitTakeProfit; } set { this.SetColumn(ref this._LimitTakeProfit, value, "LimitTakeProfit"); } }

        private decimal? _TerciaryTakeProfit;
        [Column(Storage = "_TerciaryTakeProfit", DbType = "Decimal(18,5)")]
        public decimal? TerciaryTakeProfit { get { return this._TerciaryTakeProfit; } set { this.SetColumn(ref this._TerciaryTakeProfit, value, "TerciaryTakeProfit"); } }

        private decimal? _TradeStandard;
        [Column(Storage = "_TradeStandard", DbType = "Decimal(18,5)")]
        public decimal? TradeStandard { get { return this._TradeStandard; } set { this.SetColumn(ref this._TradeStandard, value, "TradeStandard"); } }

        private int? _BEAtPips;
        [Column(Storage = "_BEAtPips", DbType = "Int")]
        public int? BEAtPips { get { return this._BEAtPips; } set { this.SetColumn(ref this._BEAtPips, value, "BEAtPips"); } }

        private bool? _UseBEFlag;
        [Column(Storage = "_UseBEFlag", DbType = "Bit")]
        public bool? UseBEFlag { get { return this._UseBEFlag; } set { this.SetColumn(ref this._UseBEFlag, value, "UseBEFlag"); } }

        private int? _StopMovePips1;
        [Column(Storage = "_StopMovePips1", DbType = "Int")]
        public int? StopMovePips1 { get { return this._StopMovePips1; } set { this.SetColumn(ref this._StopMovePips1, value, "StopMovePips1"); } }

        private int? _StopMovePips2;
        [Column(Storage = "_StopMovePips2", DbType = "Int")]
        public int? StopMovePips2 { get { return this._StopMovePips2; } set { this.SetColumn(ref this._StopMovePips2, value, "StopMovePips2"); } }

        private double? _TP1LotSize;
        [Column(Storage = "_TP1LotSize", DbType = "Float")]
        public double? TP1LotSize { get { return this._TP1LotSize; } set { this.SetColumn(ref this._TP1LotSize, value, "TP1LotSize"); } }

        private int? _TP1PipsUpTrigger;
        [Column(Storage = "_TP1PipsUpTrigger", DbType = "Int")]
        public int? TP1PipsUpTrigger { get { return this._TP1PipsUpTrigger; } set { this.SetColumn(ref this._TP1PipsUpTrigger, value, "TP1PipsUpTrigger"); } }

        private double? _TP2LotSize;
        [Column(Storage = "_TP2LotSize", DbType = "Float")]
        public double? TP2LotSize { get { return this._TP2LotSize; } set { this.SetColumn(ref this._TP2LotSize, value, "TP2LotSize"); } }

        private int? _TP2PipsUpTrigger;
        [Column(Storage = "_TP2PipsUpTrigger", DbType = "Int")]
        public int? TP2PipsUpTrigger { get { return this._TP2PipsUpTrigger; } set { this.SetColumn(ref this._TP2PipsUpTrigger, value, "TP2PipsUpTrigger"); } }

        private double? _TP3LotSize;
        [Column(Storage = "_TP3LotSize", DbType = "Float")]
        public double? TP3LotSize { get { return this._TP3LotSize; } set { this.SetColumn(ref this._TP3LotSize, value, "TP3LotSize"); } }

        private int? _TP3PipsUpTrigger;
        [Column(Storage = "_TP3PipsUpTrigger", DbType = "Int")]
        public int? TP3PipsUpTrigger { get { return this._TP3PipsUpTrigger; } set { this.SetColumn(ref this._TP3PipsUpTrigger, value, "TP3PipsUpTrigger"); } }

        private int? _TrailingStop;
        [Column(Storage = "_TrailingStop", DbType = "Int")]
        public int? TrailingStop { get { return this._TrailingStop; } set { this.SetColumn(ref this._TrailingStop, value, "TrailingStop"); } }

        private int? _TrailTrigger;
        [Column(Storage = "_TrailTrigger", DbType = "Int")]
        public int? TrailTrigger { get { return this._TrailTrigger; } set { this.SetColumn(ref this._TrailTrigger, value, "TrailTrigger"); } }

        private void SetColumn<T>(ref T field, T value, string propertyName)
        {
            if (EqualityComparer<T>.Default.Equals(field, value))
                return;
            this.SendPropertyChanging();
            field = value;
            this.SendPropertyChanged(propertyName);
        }
    }
}
