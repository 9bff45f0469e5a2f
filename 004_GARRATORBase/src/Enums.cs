/*
 * Named constants for the main form's panels, confirmation replies, trade manager modes and
 * states, sizing modes, direction filters, help topics, account currencies and connection states.
 */
using Licensing;

namespace GARRATOR.Base
{
    public enum enMainFormPanel
    {
        ManualTrading = 1,
        Logging = 2,
        News = 3,
        Settings = 4,
        Help = 5,
        Brokers = 6,
        AlgorithmicTrading = 7,
        License = 8,
        TradeManager = 9,
        MYMYFX = 10,
        GARRATORFriends = 11,
        Home = 12
    }
	public enum enBaseTraderConfirmation
	{
        /// <summary>
        /// Unnumbered members count up from zero or from the previous value, so No=0, Yes=1,
        /// Snooze=2.
        /// </summary>
        No,
		Yes,
		Snooze
	}

    public enum enTradeManagerFormLoadMode
    {
        SetManager = 1,
        SaveManager = 2,
        EditManager = 3,
        ViewCurrentManager = 4
    }

    public enum enTradeManagerRunningState
    {
        Running = 1,
        /// <summary>
        /// Stopped takes 2, one more than Running; StaticLots below is also 2.
        /// </summary>
        Stopped
    }

    public enum enNewTradeSetSizeMode
    {
        Risk = 1,
        StaticLots
    }

    public enum enTradeDirectionFilter
    {
        Any = 0,
        BuyOnly,
        SellOnly
    }

    public enum enHelpTopic
    {
        TradeManagerBE = 26,
        /// <summary>
        /// StopLossMove1 and StopLossMove2 share the value 25, so they compare equal and can't both
        /// label separate switch cases.
        /// </summary>
        StopLossMove1 = 25,
        StopLossMove2 = 25,
        TrailingStop = 27,
        OCO = 28
    }

    public enum enTradingStatus
    {
        TradingENABLED = 1,
        TradingDISABLED = 2
    }

    public enum enAccountCurrency
    {
        NotSet = 0,
        USD = 1,
        JPY = 2,
        AUD = 3,
        EUR = 4,
        GBP = 5
    }

    public enum enConnectionStatus
    {
        NotConnected,
        Connected
    }

    public enum enTestModel
    {
        EveryTick = 1,
        OpenPrices = 2,
        /// <summary>
        /// ControlPoints and OpenPrices are both 2 and can't be told apart at run time.
        /// </summary>
        ControlPoints = 2
    }

    public enum enMT4ConnectionStatus
    {
        Connected = 1,
        Disconnected,
        /// <summary>
        /// Disconnected is 2 and Processing is 3.
        /// </summary>
        Processing
    }

}
