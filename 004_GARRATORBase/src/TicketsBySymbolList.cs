using System;
using System.Linq;
using System.ComponentModel;
using System.Runtime.Remoting.Contexts;

namespace GARRATOR.Base
{
    [Synchronization]
    public class TicketsBySymbolList : BindingList<TicketBySymbol>, INotifyPropertyChanged
    {
        #region Members
        private string m_Symbol = "";
        /// <summary>
        /// This should hold the sum of the profit&loss
        /// of all the orders and trades in the TicketBySymbols
        /// </summary>
        private double m_TotalProfitLoss = 0;
        private int m_ClosingSeconds = 0;
        /// <summary>
        /// Set and Get TotalProfitLoss
        /// </summary>
        public double TotalProfitLoss
        {
            set
            {
                m_TotalProfitLoss = value;
                OnPropertyChanged("TotalProfitLoss");
            }
            get
            {
                return m_TotalProfitLoss;
            }
        }
        /// <summary>
        /// Set and Get Symbol
        /// </summary>
        public string Symbol
        {
            set
            {
                m_Symbol = value;
                OnPropertyChanged("Symbol");
            }
            get
            {
                return m_Symbol;
            }
        }

        private bool m_IsClosing = false;
        [Bindable(false)]
        public bool IsClosing
        {
            set
            {
                m_IsClosing = value;
                OnPropertyChanged("IsClosing");
                // StringCloseState is derived from IsClosing, so it is raised here too so that
                // bound text refreshes.
                OnPropertyChanged("StringCloseState");
            }
            get
            {
                return m_IsClosing;
            }
        }
        public string StringCloseState
        {
            get
            {
                if (IsClosing)
                {
                    return "Closing!";
                }
                else
                {
                    return "";
                }
            }
        }
        #endregion Members

        #region Constructors
        public TicketsBySymbolList(Trade Trade)
        {
            // The list is never empty after construction, and the first trade sets Symbol.
            Process(Trade);
        }
        #endregion Constructors

        #region Methods
        /// <summary>
        /// Checks if the trade was already added
        /// and it will update otherwise it will add.
        /// </summary>
        /// <param name="Trade"></param>
        public void Process(Trade Trade)
        {
            double tempTotalProfitLoss = 0.00;
            // The total is summed again from every entry after each add or update, so it always
            // matches the list's current contents. For example, tickets with 12.5 and -4.0 give a
            // total of 8.5.
            if (this.Contains(Trade.Ticket))
            {
                Update(Trade);
            }
            else
            {
                // Not found, add a new one
                Add(Trade);
            }
            // Count all the profit&loss
            for (int CounterTicketBySymbol = 0; CounterTicketBySymbol < this.Count; CounterTicketBySymbol++)
            {
                tempTotalProfitLoss += this[CounterTicketBySymbol].ProfitLoss;
            }
            // This goes through the property setter so bound screens are told about the new total.
            TotalProfitLoss = tempTotalProfitLoss;
        }
        /// <summary>
        /// Remove an object by the trade.
        /// </summary>
        /// <param name="Trade">Trade Object</param>
        public void Remove(Trade Trade)
        {
            int count = 0;
            while (true)
            {
                if (count >= Count)
                {
                    break;
                }
                if (this[count].TicketNumber == Trade.Ticket)
                {
                    // Only the first entry with this ticket number is removed. If there is no
                    // match, the list is left unchanged.
                    RemoveAt(count);
                    // The total is recalculated here from the remaining entries.
                    TotalProfitLoss = this.Sum(t => t.ProfitLoss);
                    OnPropertyChanged("Count");
                    break;
                }
                count++;
            }
        }
        /// <summary>
        /// Remove an object by ticketnumber and symbol
        /// </summary>
        /// <param name="Ticket">Ticket number of the order.</param>
        /// <param name="Symbol">Symbol of the order.</param>
        public void Remove(int Ticket, string Symbol)
        {
            int count = 0;
            while (true)
            {
                if (count >= Count)
                {
                    return;
                }
                // Both the ticket number and the symbol must match. If there is no match, the
                // method returns without changing anything.
                if (this[count].TicketNumber == Ticket && this[count].Symbol == Symbol)
                {
                    RemoveAt(count);
                    TotalProfitLoss = this.Sum(t => t.ProfitLoss);
                    OnPropertyChanged("Count");
                    return;
                }
                count++;
            }
        }
        /// <summary>
        /// Set a different key at specific index
        /// </summary>
        /// <param name="index">Index from 0 tot Count-1</param>
        /// <param name="item">New Key</param>
        protected override void SetItem(int index, TicketBySymbol item)
        {
            base.SetItem(index, item);
        }
        /// <summary>
        /// Update certain Ticket number by the trade
        /// </summary>
        /// <param name="Trade">Trade Class</param>
        public void Update(Trade Trade)
        {
            int count = 0;
            while (true)
            {
                if (count >= Count)
                {
                    return;
                }
                if (this[count].TicketNumber == Trade.Ticket)
                {
                    // This does not stop at the first match, so every entry with this ticket
                    // number gets the trade's current profit or loss.
                    this.Items[count].ProfitLoss = Trade.OrderProfit;
                }
                count++;
            }
        }
        /// <summary>
        /// Add a trade object to the end of this list.
        /// </summary>
        /// <param name="Trade"></param>
        public void Add(Trade Trade)
        {
            // Add a new object
            TicketBySymbol tempTicket = new TicketBySymbol();
            // Set Symbol
            if (Symbol == string.Empty)
            {
                // Only the first trade added while Symbol is empty sets the list's symbol. Later
                // trades keep it, even if their own symbol differs.
                m_Symbol = (string)Trade.Symbol;
            }
            // Each entry keeps its trade's own symbol, which Remove(int, string) matches against.
            tempTicket.Symbol = (string)Trade.Symbol;
            // Set the profit&loss
            tempTicket.ProfitLoss = Trade.OrderProfit;
            // Set the class
            tempTicket.TicketNumber = Trade.Ticket;
            tempTicket.OrderType = Trade.Direction;
            // This calls the BindingList overload that takes a TicketBySymbol, not Add(Trade), so
            // it raises ListChanged for bound controls.
            this.Add(tempTicket);
            // BindingList itself reports count changes only through ListChanged, so Count is also
            // raised here for bindings that listen to PropertyChanged.
            OnPropertyChanged("Count");
        }
        /// <summary>
        /// Check if we have a certain order number
        /// </summary>
        /// <param name="Ticket">Ticket number of the order</param>
        public bool Contains(long Ticket)
        {
            int count;
            count = 0;
            while (true)
            {
                if (count >= Count)
                {
                    break;
                }
                // This reads Items directly and returns at the first matching ticket number. An
                // empty list returns false.
                if (this.Items[count].TicketNumber == Ticket)
                {
                    return true;
                }
                count++;
            }
            return false;
        }
        #endregion Methods

        #region INotifyPropertyChanged Members
        /// <summary>
        /// Event for propertychanges
        /// </summary>
        /// <param name="Name">Name of the propertie.</param>
        private void OnPropertyChanged(string Name)
        {
            try
            {
                // Without a subscriber the event is null, so the check prevents a null call.
                if (PropertyChanged != null)
                {
                    PropertyChanged(this, new PropertyChangedEventArgs(Name));
                }
            }
            catch (Exception Exp)
            {
                // Handler exceptions are logged and swallowed, so a failing bound screen cannot
                // interrupt Process, Add or Remove partway through.
                Log.Instance.LogError(Exp, "TAKT", "Error raising event 'PropertyChanged for " + Name);
            }
        }
        /// <summary>
        /// Event to fire on property changes.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;
        #endregion
    }
}
