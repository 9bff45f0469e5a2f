namespace GARRATOR.Base.TradeActions
{
    using System.Collections.Generic;

    /// <summary>
    /// Represents an action to close all trades for a symbol
    /// </summary>
    public class CloseBySymbolTradeAction : TradeAction
    {
        /// <summary>
        /// List of symbols and tickets
        /// </summary>
        private TicketsBySymbolList _tradesBySymbol;

        /// <summary>
        /// List of contained CloseTradeActions and their errorcommands
        /// </summary>
        private List<CloseTradeAction> closeTradeActions;

        /// <summary>
        /// Initializes a new instance of the CloseBySymbolTradeAction class
        /// </summary>
        /// <param name="metaTrader">The terminalhandle</param>
        /// <param name="trades">The trades to close for the symbol</param>
        /// <param name="list">The list of tickets for the symbol</param>
        public CloseBySymbolTradeAction(MetaTraderApi.MetaTrader metaTrader, IEnumerable < Trade > trades, TicketsBySymbolList list) : base(metaTrader)
        {
            _tradesBySymbol = list;

            closeTradeActions = new List<CloseTradeAction>();

            // Only trades whose symbol equals the list's symbol get a close action; all others are
            // ignored. With no match the list stays empty and execution does nothing.
            foreach (Trade trade in trades)
            {
                if (trade.Symbol == list.Symbol)
                {
                    closeTradeActions.Add(new CloseTradeAction(metaTrader, trade));
                }
            }
        }

        /// <summary>
        /// Returns the list of tickets for the symbol
        /// </summary>
        public TicketsBySymbolList List { get { return _tradesBySymbol; } }


        #region TradeAction members

        /// <summary>
        /// Executes the action
        /// </summary>
        protected override void ExecuteSpecific()
        {
            // Trades close in the order they were supplied. The first failure stops the loop, so
            // later trades stay open and trades already closed are not reopened.
            foreach (CloseTradeAction actuator in closeTradeActions)
            {
                actuator.RaiseCompleted();

                if (!actuator.IsSuccessful)
                {
                    throw(new System.Exception(string.Format("Can't close all trades on: {0}!", _tradesBySymbol.Symbol)));
                }
            }
        }
        #endregion
    }
}
