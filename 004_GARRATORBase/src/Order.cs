/*
 * Holds the parameters of one order as public fields: ticket, size, prices, comment, magic number
 * and risk. The two broker-bound constructors also derive MyPoint, the pip size, from the point
 * size the broker reports. The parameterless constructor leaves MyPoint at zero and keeps no
 * broker reference.
 */
using MetaTraderApi;

namespace GARRATOR.Base
{
    public class Order
    {
        public int P2PSignalID = 0;
        public double MyPoint = 0;
        public int Ticket = default(int);
        public double Lots = default(double);
        public string Symbol = null;
        public double OpenPrice = default(double);
        public Op TradeType = default(Op);
        public string OrderComment = null;
        public double SLPrice = default(double);
        public double TPPrice = default(double);
        public int MagicNumber = default(int);
        public double Risk = default(double);
        public int EntityTradePublishID = 0;
        public GARRATOR.Base.Trade OCOTrade;

        public int DesiredSLPips;
        public int DesiredTPPips;

        public Order()
        {
        }

        public Order(ref MetaTraderApi.MetaTrader Instance)
        {
            _BrokerInstance = Instance;
            // Fractional-pip quotes are scaled up tenfold, so a point of 0.00001 gives a pip of
            // 0.0001 and 0.001 gives 0.01. Any other point is used as the pip unchanged. The point
            // is read for whatever Symbol holds at this moment.
            if (_BrokerInstance.MarketInfo(Symbol, InfoMode.POINT) == 0.00001)
            {
                MyPoint = 0.0001;
            }
            else if (_BrokerInstance.MarketInfo(Symbol, InfoMode.POINT) == 0.001)
            {
                MyPoint = 0.01;
            }
            else
            {
                MyPoint = _BrokerInstance.MarketInfo(Symbol, InfoMode.POINT);
            }
        }

        public Order(ref MetaTraderApi.MetaTrader Instance, int Ticket)
        {
            this.Ticket = Ticket;
            _BrokerInstance = Instance;
            // Same pip derivation as the single-argument constructor; Ticket is assigned first but
            // plays no part in it.
            if (_BrokerInstance.MarketInfo(Symbol, InfoMode.POINT) == 0.00001)
            {
                MyPoint = 0.0001;
            }
            else if (_BrokerInstance.MarketInfo(Symbol, InfoMode.POINT) == 0.001)
            {
                MyPoint = 0.01;
            }
            else
            {
                MyPoint = _BrokerInstance.MarketInfo(Symbol, InfoMode.POINT);
            }
        }


        /// <summary>
        /// Set only by the broker-bound constructors; it stays null after the parameterless one.
        /// </summary>
        private MetaTraderApi.MetaTrader _BrokerInstance;
    }
}
