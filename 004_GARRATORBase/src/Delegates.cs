using System;
using System.Collections.Generic;
using System.Linq;
using Licensing;

namespace GARRATOR.Base
{
    public delegate void TradeClosedEventHandler(Trade Trade);
    public delegate void TradeOpenedEventHandler(Trade Trade);
    /// <summary>
    /// The profit comes both as a number and as a ready-formatted percent string, so handlers show
    /// the text without recomputing it.
    /// </summary>
    public delegate void ProfitChangedEventHandler(double NewProfit, string ProfitAsPercent);
    public delegate void AccountMarginChangedEventHandler(double NewMargin);
    /// <summary>
    /// Equity and balance are passed along with the floating profit, so a handler can check the
    /// percent against both without asking the account again.
    /// </summary>
    public delegate void FloatingProfitTriggerReachedEventHandler(double AccountEquity, double AccountBalance, double FloatingProfit, double FloatingProfitPercent);
    /// <summary>
    /// Same argument order as the profit trigger, with the loss taking the place of the profit.
    /// </summary>
    public delegate void FloatingLossTriggerRechedEventHandler(double AccountEquity, double AccountBalance, double FloatingLoss, double FloatingLossPercent);
    public delegate void ErrorLoggedEventHandler(Exception ex, string location, string additionalMessage);
    public delegate void TradeAddedEventHandler();
    public delegate void AccountConnectedEventHandler(MT4Account Account);
    public delegate void BalanceChangedEventHandler(double NewBalance);
    /// <summary>
    /// Carries the ticket together with the broker error list, so a handler can report every error
    /// for one operation at once.
    /// </summary>
    public delegate void BrokerErrorLoggedEventHandler(int ticketNumber, List<MT4Error> errorList, string errorMessage, string operation, string location);
    public delegate void ClosedTradesLoadedEventHandler(int NumberClosedTrades);
    public delegate void DataRefreshedEventHandler();
    /// <summary>
    /// Equity and free margin come together because they change on the same refresh.
    /// </summary>
    public delegate void EquityChangedEventHandler(double NewEquity, double FreeMargin);
    public delegate void FreeMarginChangedEventHandler(double NewFreeMargin);
    public delegate void MT4ConnectionStatusChangedEventHandler(enConnectionStatus ConnStatus);
    public delegate void MessageEventLoggedHandler(LogItemType type, string message);
    public delegate void OpenPositionsCountEventHandler(int NewCount);
    /// <summary>
    /// Passes the new ticket and the one selected before it, so a handler can tell a real change
    /// from selecting the same order again.
    /// </summary>
    public delegate void OrderSelectedEventHandler(int Ticket, int CurrentSelectedTicket, string Location);
    /// <summary>
    /// Raised with two trades on one symbol, left to the handler to decide whether they form an OCO
    /// pair.
    /// </summary>
    public delegate void PossibleOCOEventHandler(string symbol, Trade trade1, Trade trade2);
    public delegate void ServerTimeChangedEventHandler(DateTime ServerTime);
    public delegate void SignalTradeFollowedEventHandler(int P2PSignalID, int Account, string BrokerName, int Ticket, double OpenPrice);
    public delegate void TotalRiskPercentChangedEventHandler(double RiskPercent);
    public delegate void TradeStopLossSetEventHandler(Trade Ticket, double NewStopLoss);
    public delegate void TradeTakeProfitSetEventHandler(Trade Ticket, double NewTakeProfit);

    /// <summary>
    /// Values start at 1; a zero value is none of these types.
    /// </summary>
    public enum LogItemType
    {
        StartStrategy = 1,
        PauseStrategy = 2,
        StopStrategy = 3,
        Info = 4,
        Warning = 5,
        Error = 6,
        Mandate = 7,
        TradeManager = 8,
        Connected = 9,
        Disconnected = 10,
        P2P = 11
    }

	public enum StopLossPipType
	{
        ///<summary>The value will be based on the open price of the current order. This is the initial stop loss value which is compared against the current price, in case of an existing open order to determine if the Stop Loss should be moved to Break Even.</summary>
		FromOrderOpenPrice = 1,
        ///<summary>The value will be Pip distance from the Current Price</summary>
		FromCurrentPrice = 2,
        ///<summary>The value will be a direct px. In case of a direct px, the Pips parameter should be set to the same value as the Price parameter</summary>
		DirectPrice = 3,
        ///<summary>Used only in case of ACTION Set Stop Loss, to remove the stop loss (0)</summary>
        Remove = 4,
        ///<summary>The value will be Pip distance from the order's take profit</summary>
        BaseOnTP = 5
	}

	public enum TakeProfitPipType
	{
		FromOrderOpenPrice = 1,
		FromCurrentPrice = 2,
		DirectPrice = 3,
		/// <summary>The value will be Pip distance from the order's stop loss</summary>
		BaseOnSL = 4
	}

    /// <summary>
    /// NotSet is -1, so a default zero reads as Buy, not as unset.
    /// </summary>
    public enum TradeDirection
    {
        NotSet = -1,
        Buy = 0,
		Sell = 1,
		BuyLimit = 2,
		SellLimit = 3,
		BuyStop = 4,
		SellStop = 5,
        Transaction = 6,
        Adjustment = 7
    }

	public enum enProfitCalcMode
	{
		Forex = 0,
		CFD = 1,
		Futures = 2
	}

    public enum enAutoTraderRunningState
    {
        Running = 1,
        NoNewTrades = 2,
        Stopped = 3,
        Warning = 4
    }

    public enum MT4State
    {
        Available = 0,
        Connected = 1,
        Busy = 2,
        EaNotConnected = 3,
        None = 4
    }

    public enum enTradeProcessorState
    {
        Idle = 0,
        Busy = 1,
        Error = 2
    }

    

    public enum enActionType
    {
        SetSL = 1,
        SetTP = 2,
        NOTHING = 3,
        SetTPSL = 4,
        SetBE = 5,
        CloseTrade = 6,
        CloseAllTrades = 7,
        ClosePartial = 8,
        OpenOrder = 9,
        CloseAllBySymbol = 10,
        ModifyPending = 11
    }

}

namespace GARRATOR.Base.TradeActions
{
    /// <summary>
    /// The exception is null when the action completed without error.
    /// </summary>
    public delegate void TradeActionCompletedEventHandler(TradeAction sender, Exception exception);
}
