/*
 * Converts a batch of closed ticket history records into REST API ClosedTicket objects and sends
 * them in one publish call. The call is tagged with the configured username, the broker and the
 * account number. When the service reports the batch as published, the ClosedTradesPublished event
 * hands subscribers the tickets the service accepted. The constructor captures the batch and
 * account details, and Publish does the conversion and the call.
 */
using System;
using System.Collections.Generic;

using System.Collections;

using GARRATOR.Base.Data;
using GARRATOR.APIClient;

namespace GARRATOR.Base.Rest
{
    public class ClosedTradesPublisher
    {
        #region Events
        /// <summary>
        /// Subscribers receive the SuccessTickets list exactly as the API's result packet returns
        /// it.
        /// </summary>
        public delegate void ClosedTradesPublishedEventHandler(ArrayList SuccessTickets);
        public event ClosedTradesPublishedEventHandler ClosedTradesPublished;
        #endregion

        #region Fields
        private int m_AccountNumber = 0;
        private string m_BrokerName = "";
        private List<TicketHistoryEntity> m_ClosedPositions = null;
        private double m_CurrentBalance = 0;
        private double m_CurrentEquity = 0;
        private double m_Margin = 0;
        private double m_AccountProfit = 0;
        private double m_FreeMargin = 0;
        private string m_AccountType = "";
        private string m_Currency = "";
        #endregion

        #region Constructors
        /// <summary>
        /// The list is stored as given, not copied, so changes made to it before Publish runs are
        /// what gets sent.
        /// </summary>
        public ClosedTradesPublisher(int AccountNumber, string BrokerName, List<TicketHistoryEntity> ClosedPositions, string AccountType, string Currency)
        {
            m_BrokerName = BrokerName;
            m_ClosedPositions = ClosedPositions;
            m_AccountType = AccountType;
            m_Currency = Currency;
            m_AccountNumber = AccountNumber;
        }
        #endregion

        #region Methods
        public void Publish()
        {
            ClosedTradesPublishPacket CallStatus;
            GARRATOR_Rest_API.ClosedTicket[] tickets;
            // The array is sized to the full list count, null entries included. Nulls are skipped
            // without advancing index, so for 3 positions with one null, tickets[0] and tickets[1]
            // are filled and tickets[2] stays null.
            tickets = new GARRATOR_Rest_API.ClosedTicket[m_ClosedPositions.Count];
            int index = 0;
            foreach (TicketHistoryEntity pos in m_ClosedPositions)
            {
                if (pos == null)
                    continue;

                tickets[index] = new GARRATOR_Rest_API.ClosedTicket();
                tickets[index].closeDateTime = (DateTime)pos.CloseDateTime;
                tickets[index].closePrice = (double)pos.ClosePrice;
                tickets[index].comment = pos.Comment;
                tickets[index].magicNumber = (int)pos.MagicNumber;
                // The modified time is the local clock at publish time, not a value taken from the
                // history record.
                tickets[index].modifiedDateTime = DateTime.Now;
                tickets[index].openDateTime = (DateTime)pos.OpenDateTime;
                tickets[index].openPrice = (double)pos.OpenPrice;
                tickets[index].profit = (double)pos.Profit;

                // Each direction is sent as a text taken from the project's resources. A direction
                // not listed here leaves orderType at its default value.
                switch ((TradeDirection)pos.Direction)
                {
                    case TradeDirection.Adjustment: tickets[index].orderType = Properties.Resources.AdjustmentDirection; break;
                    case TradeDirection.Buy: tickets[index].orderType = Properties.Resources.BuyDirection; break;
                    case TradeDirection.BuyLimit: tickets[index].orderType = Properties.Resources.BuyLimitDirection; break;
                    case TradeDirection.BuyStop: tickets[index].orderType = Properties.Resources.BuyStopDirection; break;
                    case TradeDirection.Sell: tickets[index].orderType = Properties.Resources.SellDirection; break;
                    case TradeDirection.SellLimit: tickets[index].orderType = Properties.Resources.SellLimitDirection; break;
                    case TradeDirection.SellStop: tickets[index].orderType = Properties.Resources.SellStopDirection; break;
                    case TradeDirection.Transaction: tickets[index].orderType = Properties.Resources.TransactionDirection; break;
                }

                tickets[index].stopLoss = (double)pos.StopLossPrice;
                tickets[index].symbol = pos.Symbol;
                tickets[index].takeProfit = (double)pos.TakeProfitPrice;

                // Ticket number and lot size are converted to the int and double types the API
                // ticket uses.
                tickets[index].ticketNumber = (int)pos.TicketNumber;

                tickets[index].size = (double)pos.LotSize;


                index++;
            }

            // Settings.Instance supplies the username, so settings must be loaded before Publish
            // is called.
            CallStatus = GARRATOR_Rest_API.CallPublishClosedTrades(Settings.Instance.Username, m_BrokerName, m_AccountNumber, tickets);
            // The event fires only when the result says the batch was published; otherwise Publish
            // returns without notifying anyone.
            if (CallStatus.IsPublished)
            {
                // The null check avoids raising the event when there are no subscribers.
                if (ClosedTradesPublished != null)
                    ClosedTradesPublished(CallStatus.SuccessTickets);
            }
        }
        #endregion
    }
}
