/*
 * Holds one ticket's symbol, ticket number, trade direction and profit or loss as plain settable
 * properties. None of the setters checks its value, so any value, including a null symbol, is
 * stored as given.
 */
namespace GARRATOR.Base
{
    public class TicketBySymbol 
    {
        private string _Symbol;
        private long _Ticket;
        private TradeDirection _OrderType;
        private double _ProfitLoss;

        public string Symbol
        {
            get { return _Symbol; }
            set { _Symbol = value; }
        }

        public long TicketNumber
        {
            get { return _Ticket; }
            set { _Ticket = value; }
        }

        public TradeDirection OrderType
        {
            get { return _OrderType; }
            set { _OrderType = value; }
        }

        public double ProfitLoss
        {
            get { return _ProfitLoss; }
            set { _ProfitLoss = value; }
        }        
    }
}
