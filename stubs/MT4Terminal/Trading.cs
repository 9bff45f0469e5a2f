// Stand-in for the MetaTrader 4 terminal (see Terminal.cs): the simulated account, its open and
// history pools and the trade functions with MQL's checks and error codes.
using System;
using System.Collections.Generic;

namespace MT4Terminal
{
    class Order
    {
        public int Ticket, Type, Magic, OpenTime, CloseTime, Expiration;
        public string Symbol, Comment;
        public double Lots, OpenPrice, ClosePrice, StopLoss, TakeProfit, Profit, Swap, Commission;

        public Order Copy()
        {
            return (Order)MemberwiseClone();
        }
    }

    partial class Terminal
    {
        const double Eps = 1e-8;

        int AccountNumber = 1000001, Leverage = 100, NextTicket = 1;
        string AccountName = "Stand-in Demo", AccountCompany = "MT4Terminal stand-in", AccountServer = "StandIn-Demo", Currency = "USD";
        double Balance = 10000, Credit = 0;

        readonly List<Order> Open = new List<Order>();
        readonly List<Order> History = new List<Order>();
        Order Selected;

        /// <summary>An amount in a currency, in the account currency at the current bid.</summary>
        double ToAccount(double amount, string currency)
        {
            if (currency == Currency)
                return amount;
            Symbol s = Find(currency + Currency);
            if (s != null)
                return amount * s.Bid;
            s = Find(Currency + currency);
            return s != null ? amount / s.Bid : amount;
        }

        double Margin(Symbol s, double lots)
        {
            return ToAccount(lots * s.Contract / Leverage, s.Base);
        }

        /// <summary>Current price at which an order closes (a pending one: at which it would open).</summary>
        double MarketClose(Order o)
        {
            Symbol s = Find(o.Symbol);
            return o.Type % 2 == 0 ? (o.Type == 0 ? s.Bid : s.Ask) : (o.Type == 1 ? s.Ask : s.Bid);
        }

        double ProfitAt(Order o, double price)
        {
            if (o.Type > 1)
                return 0;
            Symbol s = Find(o.Symbol);
            double points = o.Type == 0 ? price - o.OpenPrice : o.OpenPrice - price;
            return Math.Round(ToAccount(points * o.Lots * s.Contract, s.Quote), 2);
        }

        double Profit()
        {
            double sum = 0;
            foreach (Order o in Open)
                sum += ProfitAt(o, MarketClose(o)) + o.Swap + o.Commission;
            return sum;
        }

        double Equity()
        {
            return Balance + Credit + Profit();
        }

        double UsedMargin()
        {
            double sum = 0;
            foreach (Order o in Open)
                if (o.Type <= 1)
                    sum += Margin(Find(o.Symbol), o.Lots);
            return sum;
        }

        double FreeMargin()
        {
            return Equity() - UsedMargin();
        }

        T Fail<T>(int error, T result)
        {
            LastError = error;
            return result;
        }

        bool VolumeOk(Symbol s, double lots)
        {
            double steps = lots / s.LotStep;
            return lots >= s.MinLot - Eps && lots <= s.MaxLot + Eps && Math.Abs(steps - Math.Round(steps)) < 1e-6;
        }

        bool PendingPriceOk(Symbol s, int cmd, double price)
        {
            double d = s.StopLevel * s.Point - s.Point / 2;
            switch (cmd)
            {
                case 2: return price <= s.Ask - d;
                case 3: return price >= s.Bid + d;
                case 4: return price >= s.Ask + d;
                default: return price <= s.Bid - d;
            }
        }

        /// <summary>Stop loss and take profit at least the stop level away from the price they act on.</summary>
        bool StopsOk(Symbol s, int cmd, double price, double sl, double tp)
        {
            double d = s.StopLevel * s.Point - s.Point / 2;
            double reference = cmd == 0 ? s.Bid : cmd == 1 ? s.Ask : price;
            if (cmd % 2 == 0)
                return (sl == 0 || sl <= reference - d) && (tp == 0 || tp >= reference + d);
            return (sl == 0 || sl >= reference + d) && (tp == 0 || tp <= reference - d);
        }

        int OrderSend(string symbol, int cmd, double lots, double price, int slippage, double sl, double tp, string comment, int magic, int expiration)
        {
            Symbol s = Sym(symbol);
            if (s == null)
                return -1;
            if (cmd < 0 || cmd > 5)
                return Fail(3, -1);
            if (!VolumeOk(s, lots))
                return Fail(131, -1);
            if (cmd <= 1)
            {
                double market = cmd == 0 ? s.Ask : s.Bid;
                if (Math.Abs(price - market) > slippage * s.Point + s.Point / 2)
                    return Fail(138, -1);
                price = market;
            }
            else if (!PendingPriceOk(s, cmd, price))
                return Fail(130, -1);
            if (!StopsOk(s, cmd, price, sl, tp))
                return Fail(130, -1);
            if (cmd <= 1 && Margin(s, lots) > FreeMargin())
                return Fail(134, -1);
            Order o = new Order { Ticket = NextTicket++, Type = cmd, Symbol = s.Name, Lots = lots, OpenPrice = Math.Round(price, s.Digits),
                StopLoss = sl, TakeProfit = tp, Comment = comment, Magic = magic, OpenTime = Now, Expiration = cmd <= 1 ? 0 : Math.Max(0, expiration) };
            Open.Add(o);
            return o.Ticket;
        }

        /// <summary>Moves lots of an open order to history at price; the rest keeps running under a new ticket.</summary>
        void CloseOrder(Order o, double lots, double price, string note)
        {
            if (o.Lots - lots > Eps)
            {
                Order rest = o.Copy();
                rest.Ticket = NextTicket++;
                rest.Lots = Math.Round(o.Lots - lots, 8);
                rest.Comment = "from #" + o.Ticket;
                Open.Add(rest);
                o.Lots = lots;
                o.Comment = "to #" + rest.Ticket;
            }
            o.ClosePrice = price;
            o.CloseTime = Now;
            o.Profit = ProfitAt(o, price);
            o.Comment += note;
            Balance += o.Profit + o.Swap + o.Commission;
            Open.Remove(o);
            History.Add(o);
        }

        Order FindOpen(int ticket)
        {
            return Open.Find(o => o.Ticket == ticket);
        }

        bool OrderClose(int ticket, double lots, double price, int slippage)
        {
            Order o = FindOpen(ticket);
            if (o == null || o.Type > 1)
                return Fail(4108, false);
            Symbol s = Find(o.Symbol);
            if (!VolumeOk(s, lots) || lots > o.Lots + Eps || (o.Lots - lots > Eps && o.Lots - lots < s.MinLot - Eps))
                return Fail(131, false);
            double market = MarketClose(o);
            if (Math.Abs(price - market) > slippage * s.Point + s.Point / 2)
                return Fail(138, false);
            CloseOrder(o, lots, market, "");
            return true;
        }

        bool OrderCloseBy(int ticket, int opposite)
        {
            Order a = FindOpen(ticket), b = FindOpen(opposite);
            if (a == null || b == null || a.Type > 1 || b.Type > 1)
                return Fail(4108, false);
            if (a.Symbol != b.Symbol || a.Type == b.Type)
                return Fail(3, false);
            double lots = Math.Min(a.Lots, b.Lots), price = b.OpenPrice;
            CloseOrder(a, lots, price, "");
            CloseOrder(b, lots, price, "");
            return true;
        }

        bool OrderModify(int ticket, double price, double sl, double tp, int expiration)
        {
            Order o = FindOpen(ticket);
            if (o == null)
                return Fail(4108, false);
            Symbol s = Find(o.Symbol);
            bool pending = o.Type > 1;
            if (!pending)
                price = o.OpenPrice;
            expiration = pending ? Math.Max(0, expiration) : o.Expiration;
            double tolerance = s.Point / 2;
            if (Math.Abs(price - o.OpenPrice) < tolerance && Math.Abs(sl - o.StopLoss) < tolerance && Math.Abs(tp - o.TakeProfit) < tolerance && expiration == o.Expiration)
                return Fail(1, false);
            if ((pending && !PendingPriceOk(s, o.Type, price)) || !StopsOk(s, o.Type, price, sl, tp))
                return Fail(130, false);
            o.OpenPrice = Math.Round(price, s.Digits);
            o.StopLoss = sl;
            o.TakeProfit = tp;
            o.Expiration = expiration;
            return true;
        }

        bool OrderDelete(int ticket)
        {
            Order o = FindOpen(ticket);
            if (o == null || o.Type <= 1)
                return Fail(4108, false);
            CloseOrder(o, o.Lots, MarketClose(o), "");
            return true;
        }

        bool OrderSelect(int index, int select, int pool)
        {
            if (select == 1)
                Selected = FindOpen(index) ?? History.Find(o => o.Ticket == index);
            else
            {
                List<Order> list = pool == 1 ? History : Open;
                Selected = index >= 0 && index < list.Count ? list[index] : null;
            }
            return Selected != null || Fail(4108, false);
        }

        /// <summary>A field of the selected order, read live while it is open; error 4105 when none is selected.</summary>
        object OrderField(Func<Order, object> field, object none)
        {
            return Selected == null ? Fail(4105, none) : field(Selected);
        }

        /// <summary>On each tick: pending orders expire or fill, stop losses and take profits close.</summary>
        void CheckOrders()
        {
            foreach (Order o in Open.ToArray())
            {
                Symbol s = Find(o.Symbol);
                if (o.Type > 1)
                {
                    if (o.Expiration > 0 && Now >= o.Expiration)
                        CloseOrder(o, o.Lots, MarketClose(o), " [expired]");
                    else if (o.Type == 2 ? s.Ask <= o.OpenPrice : o.Type == 3 ? s.Bid >= o.OpenPrice : o.Type == 4 ? s.Ask >= o.OpenPrice : s.Bid <= o.OpenPrice)
                    {
                        o.Type %= 2;
                        o.OpenTime = Now;
                    }
                    continue;
                }
                double price = MarketClose(o);
                bool buy = o.Type == 0;
                if (o.StopLoss > 0 && (buy ? price <= o.StopLoss : price >= o.StopLoss))
                    CloseOrder(o, o.Lots, price, " [sl]");
                else if (o.TakeProfit > 0 && (buy ? price >= o.TakeProfit : price <= o.TakeProfit))
                    CloseOrder(o, o.Lots, price, " [tp]");
            }
        }
    }
}
