/*
 * Captures an account's identity, an event type, a trigger distance in pips and a trade, and
 * Report sends them to the REST API in one call. Report copies the trade's current values into an
 * OpenTicket and its manager settings into a tradeManager. It then passes both, with the account
 * fields, to CallPublishTradeEvent.
 */
using System;
namespace GARRATOR.Base.Rest
{
    public class PublishTradeEvent
    {

        public string Username; 
        public string eventType; 
        public string BrokerName; 
        public int AccountNumber; 
        public string AccountType; 
        public string AccountCurrency;

        public double TriggerPips;
        public GARRATOR.Base.Trade _Trade;

        public PublishTradeEvent(string Username, string eventType, string BrokerName, int AccountNumber, string AccountType, string AccountCurrency, double TriggerPips, GARRATOR.Base.Trade Trade)
        {
            this.Username = Username;
            this.eventType = eventType;
            this.BrokerName = BrokerName;
            this.AccountNumber = AccountNumber;
            this.AccountType = AccountType;
            this.AccountCurrency = AccountCurrency;
            this.TriggerPips = TriggerPips;
            _Trade = Trade; 
        }
         
        /// <summary>
        /// Values are read from _Trade when Report runs, not at construction, so repeated calls
        /// report the trade's state at each call.
        /// </summary>
        public void Report()
        {
            GARRATOR.APIClient.GARRATOR_Rest_API.OpenTicket OpenTicket = new GARRATOR.APIClient.GARRATOR_Rest_API.OpenTicket();
            {
                var with_1 = OpenTicket;
                with_1.ticketNumber = _Trade.Ticket;
                with_1.openDateTime = _Trade.OpenedDateTime;
                // The modified time is stamped from the local clock at report time rather than
                // taken from the trade.
                with_1.modifiedDateTime = DateTime.Now;
                with_1.symbol = Convert.ToString(_Trade.Symbol);
                // Direction is sent as its string form lower-cased with the invariant culture, so
                // BUY goes out as buy whatever the machine's locale.
                with_1.orderType = _Trade.Direction.ToString().ToLowerInvariant();
                with_1.openPrice = _Trade.OrderOpenPrice;
                with_1.stopLoss = _Trade.OrderStopLoss;
                with_1.takeProfit = _Trade.OrderTakeProfit;
                with_1.sLPips = _Trade.StopInPips;
                with_1.tPPips = _Trade.TargetInPips;
                with_1.size = _Trade.LotSize;
                with_1.profit = _Trade.OrderProfit;
            }
            // A tradeManager is always sent; when the trade has no Manager it goes out with its
            // default field values.
            GARRATOR.APIClient.GARRATOR_Rest_API.tradeManager tradeManager = new GARRATOR.APIClient.GARRATOR_Rest_API.tradeManager();
            if ((_Trade.Manager != null))
            {
                tradeManager.beAtPips = _Trade.Manager.BEAtPips;
                tradeManager.profileName = _Trade.Manager.ProfileName;
                tradeManager.tp1LotSize = _Trade.Manager.TP1LotSize;
                tradeManager.tp1PipsUpTrigger = _Trade.Manager.TP1PipsUpTrigger;
                tradeManager.useTP1 = _Trade.Manager.UseTP1;
            }
            GARRATOR.APIClient.GARRATOR_Rest_API.CallPublishTradeEvent(Username, eventType, TriggerPips, BrokerName, AccountNumber, AccountType, AccountCurrency, OpenTicket, tradeManager);
        }
    }
}
