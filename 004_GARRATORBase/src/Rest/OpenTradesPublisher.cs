/*
 * Turns one account's open trades into REST ticket records and sends them in a single publish
 * call. The constructor stores the account number, broker name and positions. Publish copies each
 * non-null Trade field by field into an OpenTicket and maps its direction to a lowercase order
 * type string. It then passes the array, the configured username, the broker and the account
 * number to GARRATOR_Rest_API.CallPublishOpenTrades.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GARRATOR.APIClient;

namespace GARRATOR.Base.Rest
{
    public class OpenTradesPublisher
    {
        private double _Balance;
        private double _Profit;
        private double _FloatingProfit;
        private double _Equity;
        private double _UsedMargin;
        private int _AccountNumber;
        private string _BrokerName;
        private IEnumerable<Trade> _OpenPositions;
        private double _DailyBalanceChange;
        private double _MonthlyBalanceChange;
        private string _AccountType;
        private string _Currency;

        public OpenTradesPublisher(int AccountNumber, string BrokerName, IEnumerable<Trade> OpenPositions, string AccountType, string Currency)
        {
            _BrokerName = BrokerName;
            _OpenPositions = OpenPositions;
            _AccountType = AccountType;
            _Currency = Currency;
            _AccountNumber = AccountNumber;
        }

        public void Publish()
        {
            GARRATOR_Rest_API.OpenTicket[] openTickets;
            int i;
            ClosedTradesPublishPacket publiclient = null;

            // The array is sized by Count(), which walks the positions once before the foreach
            // walks them again. The sequence must yield the same items on both passes, because an
            // extra item on the second pass would overrun the array.
            openTickets = new GARRATOR_Rest_API.OpenTicket[_OpenPositions.Count()];

            i = 0;
            foreach(Trade position in _OpenPositions)
            {
                // A null entry is skipped without advancing i, so each null leaves one empty slot
                // at the end of the array. For example, three positions with one null fill
                // openTickets[0] and [1] and leave [2] null.
                if(position == null)
                    continue;

                openTickets[i] = new GARRATOR_Rest_API.OpenTicket();

                openTickets[i].symbol = position.Symbol;
                openTickets[i].ticketNumber = position.Ticket;
                openTickets[i].comment = position.OrderComment;
                openTickets[i].size = position.LotSize;
                openTickets[i].magicNumber = position.MagicNumber;
                openTickets[i].openDateTime = position.OpenedDateTime;
                openTickets[i].openPrice = position.OrderOpenPrice;
                openTickets[i].profit = position.OrderProfit;
                // The modified time is the local clock at the moment the packet is built, not a
                // value taken from the trade.
                openTickets[i].modifiedDateTime = DateTime.Now;
                // A direction with no case here leaves orderType at whatever a new OpenTicket
                // holds by default.
                switch(position.Direction)
                {
                    case TradeDirection.BuyLimit:
                        openTickets[i].orderType = "buylimit";
                        break;
                    case TradeDirection.SellLimit:
                        openTickets[i].orderType = "selllimit";
                        break;
                    case TradeDirection.Buy:
                        openTickets[i].orderType = "buy";
                        break;
                    case TradeDirection.Sell:
                        openTickets[i].orderType = "sell";
                        break;
                    case TradeDirection.Transaction:
                        openTickets[i].orderType = "transaction";
                        break;
                    case TradeDirection.BuyStop:
                        openTickets[i].orderType = "buystop";
                        break;
                    case TradeDirection.SellStop:
                        openTickets[i].orderType = "sellstop";
                        break;
                    case TradeDirection.Adjustment:
                        openTickets[i].orderType = "adjustment";
                        break;
                }
                openTickets[i].stopLoss = position.OrderStopLoss;
                openTickets[i].takeProfit = position.OrderTakeProfit;
                i++;
            }

            // The result is cast directly, so a returned object of any other type throws
            // InvalidCastException here.
            publiclient = (ClosedTradesPublishPacket)GARRATOR_Rest_API.CallPublishOpenTrades(Settings.Instance.Username, _BrokerName, _AccountNumber, openTickets);

            if(publiclient.IsPublished)
                return;
        }

    }
}
