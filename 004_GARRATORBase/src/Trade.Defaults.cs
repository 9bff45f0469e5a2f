using System;

namespace GARRATOR.Base
{
    public partial class Trade
    {
        /// <summary>
        /// A new trade is open and not yet placed: its open, close and current times hold the "no
        /// date" value (so IsClosed is false) and its direction is NotSet until the terminal's
        /// order type is known.
        /// </summary>
        private void LoadDefaultValues()
        {
            this._OpenedDateTime = Globals.NULL_EXPIRATION_DATE();
            this._ClosedDateTime = Globals.NULL_EXPIRATION_DATE();
            this._CurrentTime = Globals.NULL_EXPIRATION_DATE();
            this._Direction = TradeDirection.NotSet;
        }

        /// <summary>
        /// The take-profit price recorded when the first to fourth partial close was taken (0
        /// while that slot is empty).
        /// </summary>
        public double TP_1 { get; set; }

        public double TP_2 { get; set; }

        public double TP_3 { get; set; }

        public double TP_4 { get; set; }

        /// <summary>
        /// A distance in pips from the market for the second stop move; 0 means the manager's
        /// StopMoveSetStopLoss2 is used instead.
        /// </summary>
        public int StopPipsSecondaryFromMarket { get; set; }
    }
}
