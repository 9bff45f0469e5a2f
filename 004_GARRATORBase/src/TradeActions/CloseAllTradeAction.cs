/*
 * Closes a set of trades by wrapping each one in its own CloseTradeAction when this action is
 * built, and running those actions one after another when this action executes.
 */
using System.Collections.Generic;

namespace GARRATOR.Base.TradeActions
{
    public class CloseAllTradeAction : TradeAction
    {
        private List<CloseTradeAction> _closeTradeActions;

        public CloseAllTradeAction(MetaTraderApi.MetaTrader metaTrader, IEnumerable<Trade> trades) : base(metaTrader)
        {
            _closeTradeActions = new List<CloseTradeAction>();
            foreach (Trade trade in trades)
            {
                _closeTradeActions.Add(new CloseTradeAction(metaTrader, trade));
            }
        }

        protected override void ExecuteSpecific()
        {
            // Children run in list order on this thread, and RaiseCompleted catches each child's
            // exception, so a failed close is recorded on that child while this action still
            // completes.
            foreach(var ta in _closeTradeActions)
            {
                ta.RaiseCompleted();
            }
        }
    }
}
