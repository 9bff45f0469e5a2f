/*
 * Raises trade and order events whose handler lists change without locks, and keeps a per-account
 * table of closed-trade history rows in the database. Each database method opens its own data
 * context from the configured connection string and disposes it before returning, so no context is
 * shared between calls. Counting and existence checks filter by account, but purging removes every
 * history row and resets the closed-trade counter.
 */
namespace GARRATOR.Base
{
    using System;
    using System.Linq;
    using System.Threading;

    using GARRATOR.Base.Data;

    public partial class DataManager
    {
        /// <summary>
        /// All five events add and remove handlers through the compare-and-swap helpers below
        /// rather than through a lock.
        /// </summary>
        public event TradeTakeProfitSetEventHandler TradeTakeProfitSet
        {
            add { AddEventHandler(ref this._TradeTakeProfitSet, value); }
            remove { RemoveEventHandler(ref this._TradeTakeProfitSet, value); }
        }

        public event TradeClosedEventHandler TradeClosed
        {
            add { AddEventHandler(ref this._TradeClosed, value); }
            remove { RemoveEventHandler(ref this._TradeClosed, value); }
        }

        public event TradeOpenedEventHandler TradeOpened
        {
            add { AddEventHandler(ref this._TradeOpened, value); }
            remove { RemoveEventHandler(ref this._TradeOpened, value); }
        }

        public event TradeAddedEventHandler TradeAdded
        {
            add { AddEventHandler(ref this._TradeAdded, value); }
            remove { RemoveEventHandler(ref this._TradeAdded, value); }
        }

        public event OrderSelectedEventHandler OrderSelected
        {
            add { AddEventHandler(ref this._OrderSelected, value); }
            remove { RemoveEventHandler(ref this._OrderSelected, value); }
        }

        /// <summary>
        /// Builds a new combined delegate from the value last read, then swaps it in only if the
        /// field still holds that value. If another thread changed the field first, CompareExchange
        /// returns the newer list and the loop retries with it, so no concurrent subscription is
        /// lost. T must be a delegate type or the casts throw.
        /// </summary>
        private static void AddEventHandler<T>(ref T field, T value) where T : class
        {
            T current = field;
            T previous;
            do
            {
                previous = current;
                T combined = (T)(object)Delegate.Combine((Delegate)(object)previous, (Delegate)(object)value);
                current = Interlocked.CompareExchange(ref field, combined, previous);
            }
            while ((object)current != (object)previous);
        }

        /// <summary>
        /// Same retry loop using Delegate.Remove; removing the last handler leaves the field null,
        /// and removing a handler that is not subscribed writes back the unchanged list.
        /// </summary>
        private static void RemoveEventHandler<T>(ref T field, T value) where T : class
        {
            T current = field;
            T previous;
            do
            {
                previous = current;
                T remaining = (T)(object)Delegate.Remove((Delegate)(object)previous, (Delegate)(object)value);
                current = Interlocked.CompareExchange(ref field, remaining, previous);
            }
            while ((object)current != (object)previous);
        }

        public void PurgeAllTradeHistory()
        {
            using (GarratorDataContext dataContext = new GarratorDataContext(Settings.Instance.ConnectionString))
            {
                // Passes the whole table, so rows of every account are marked for deletion, not
                // only the connected one.
                dataContext.TicketHistoryEntities.DeleteAllOnSubmit(dataContext.TicketHistoryEntities);
                dataContext.SubmitChanges();
                // Reached only after SubmitChanges succeeds; if the delete throws, the counter
                // keeps its value.
                this.iClosedTradesCounter = 0;
            }
        }

        private bool TradeHistoryExists(int ticket, int accountId)
        {
            using (GarratorDataContext dataContext = new GarratorDataContext(Settings.Instance.ConnectionString))
            {
                IQueryable<TicketHistoryEntity> source = dataContext.TicketHistoryEntities.Where(t => t.TicketNumber == ticket && t.AccountID == accountId);
                // True only for exactly one match; zero rows or a duplicated ticket such as two
                // matches both give false.
                return source.Count<TicketHistoryEntity>() == 1;
            }
        }

        private int GetTradeHistoryCount()
        {
            int num = 0;
            using (GarratorDataContext dataContext = new GarratorDataContext(Settings.Instance.ConnectionString))
            {
                // Counts rows of the account connected at the time of the query, not of any
                // passed-in account.
                IQueryable<TicketHistoryEntity> source = dataContext.TicketHistoryEntities.Where(t => t.AccountID == Settings.Instance.ConnectedAccountID);
                num = source.Count<TicketHistoryEntity>();
            }
            return num;
        }

        private void AddTradeHistory(int Ticket, string Symbol, double Profit, DateTime OpenDate, DateTime CloseDate, double Commission, double ClosePrice, string Comment, double Lots, int MagicNumber, double SL, double TP, TradeDirection tradeDirection, double OpenPrice)
        {
            using (GarratorDataContext dataContext = new GarratorDataContext(Settings.Instance.ConnectionString))
            {
                TicketHistoryEntity item = new TicketHistoryEntity();
                item.AccountID = Settings.Instance.ConnectedAccountID;
                item.TicketNumber = new int?(Ticket);
                item.Symbol = Symbol;
                // Records the local time of insertion, separate from the trade's own open and
                // close times.
                item.CreationDateTime = new DateTime?(DateTime.Now);
                item.OpenDateTime = new DateTime?(OpenDate);
                item.CloseDateTime = new DateTime?(CloseDate);
                // The double-to-decimal cast throws OverflowException for NaN, infinity or
                // out-of-range values; a commission of 1.5 is stored as 1.5m.
                item.Commission = new decimal?((decimal) Commission);
                item.OpenPrice = new double?(OpenPrice);
                item.ClosePrice = new double?(ClosePrice);
                item.Profit = new decimal?((decimal) Profit);
                item.Comment = Comment;
                item.LotSize = new double?(Lots);
                item.MagicNumber = new int?(MagicNumber);
                item.StopLossPrice = new double?(SL);
                item.TakeProfitPrice = new double?(TP);
                // Stores the enum's integer value, so changing TradeDirection's numbering changes
                // what existing rows mean.
                item.Direction = new int?((int) tradeDirection);
                dataContext.TicketHistoryEntities.InsertOnSubmit(item);
                dataContext.SubmitChanges();
            }
        }
    }
}
