/*
 * Declares the notifications DataManager offers to subscribers, covering account equity and risk,
 * server time, open position count, connection status, floating profit and loss triggers, possible
 * OCO orders and stop-loss setting.
 */
namespace GARRATOR.Base
{
    public partial class DataManager
    {
        #region Events
        /// <summary>
        /// Each is a field-like event that stays null until a handler subscribes, so raising it
        /// needs a null check such as ?.Invoke.
        /// </summary>
        public event EquityChangedEventHandler EquityChanged;
        public event TotalRiskPercentChangedEventHandler TotalRiskPercentChanged;
        public event ServerTimeChangedEventHandler ServerTimeChanged;
        public event OpenPositionsCountEventHandler OpenPositionsCountChanged;
        public event PossibleOCOEventHandler PossibleOCO;
        public event AccountConnectedEventHandler AccountConnected;
        public event MT4ConnectionStatusChangedEventHandler MT4ConnectionStatusChanged;
        public event FloatingLossTriggerRechedEventHandler FloatingLossTriggerReached;
        public event FloatingProfitTriggerReachedEventHandler FloatingProfitTriggerReached;
        public event TradeStopLossSetEventHandler TradeStopLossSet;
        #endregion
    }
}
