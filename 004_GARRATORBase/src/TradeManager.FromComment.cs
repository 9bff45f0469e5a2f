using System;
using System.Reflection;
using System.Runtime.Serialization;
using System.Text.RegularExpressions;
using GARRATOR.Base.Data;

namespace GARRATOR.Base
{
    public partial class TradeManager
    {
        [OptionalField]
        private double _TradeStandard;

        [NonSerialized]
        private Symbol _Symbol;

        [NonSerialized]
        private TicketHistoryEntity _TicketHistory;

        /// <summary>
        /// A manager read from an order comment. A comment in the form Summary writes ("1234
        /// UseTP1 =True TP1LotSize =0,5 ...") sets each named setting; other text sets none.
        /// </summary>
        public TradeManager(string Comment)
        {
            System.ComponentModel.LicenseManager.Validate(typeof(GARRATOR.Base.TradeManager));
            _Comment = Comment;
            if (string.IsNullOrEmpty(Comment))
                return;
            foreach (Match setting in Regex.Matches(Comment, @"(\w+) ?=(\S+)"))
            {
                FieldInfo field = typeof(TradeManager).GetField("_" + setting.Groups[1].Value, BindingFlags.Instance | BindingFlags.NonPublic);
                if (field == null)
                    continue;
                try
                {
                    field.SetValue(this, Convert.ChangeType(setting.Groups[2].Value, field.FieldType));
                }
                catch (FormatException)
                {
                }
            }
        }

        /// <summary>
        /// The lot standard the trade was sized in (TradeStandard in the comment).
        /// </summary>
        public double TradeStandard
        {
            get { return _TradeStandard; }
            set { _TradeStandard = value; }
        }

        /// <summary>
        /// The pair the managed trade is on, when known; not saved with the profile.
        /// </summary>
        public Symbol Symbol
        {
            get { return _Symbol; }
            set { _Symbol = value; }
        }

        /// <summary>
        /// The history row kept for the managed trade, when one was prepared; not saved with the
        /// profile.
        /// </summary>
        public TicketHistoryEntity TicketHistory
        {
            get { return _TicketHistory; }
            set { _TicketHistory = value; }
        }
    }
}
