/*
 * Groups trades by symbol in a data-binding list that keeps one TicketsBySymbolList per symbol.
 * Process sends a trade to the existing group with the same symbol, or starts a new group from it.
 * The two removal methods find a group by symbol, remove the ticket from it, and drop the group
 * once it is empty. Process, the removals and change notifications each check
 * SyncManager.Instance.InvokeRequired first. When it is set, they re-post themselves with
 * BeginInvoke, so this work runs on that synchronizing thread.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.Remoting.Contexts;

namespace GARRATOR.Base
{
    /// <summary>
    /// Holds one TicketsBySymbolList per symbol; Process adds a group for a new symbol, and removal
    /// drops the group once its last ticket is gone.
    /// </summary>
    [Synchronization]    
    public class TicketBySymbolListCollection : BindingList<TicketsBySymbolList>
    {
        
        /// <summary>
        /// These flags let bound controls edit, add and remove rows. They also let the list raise
        /// ListChanged so bound views refresh.
        /// </summary>
        public TicketBySymbolListCollection()
        {
            AllowEdit = true;
            AllowNew = true;
            AllowRemove = true;
            // With this false, BindingList would raise no ListChanged events for adds and
            // removals, and OnListChanged below would not run for them.
            RaiseListChangedEvents = true;
        }
               

        /// <summary>
        /// The signature matches OnListChanged, so a notification raised off the synchronizing
        /// thread can be re-posted with its original arguments.
        /// </summary>
        private delegate void TicketBySymbolListCollectionHanlder(System.ComponentModel.ListChangedEventArgs e);

        protected override void SetItem(int index, TicketsBySymbolList item)
        {
            base.SetItem(index, item);
        }

        protected override bool SupportsChangeNotificationCore
        {
            get
            {
                return true;
            }
        }


        /// <summary>
        /// Advertises to binding clients that Find is available; Find is answered by FindCore
        /// below.
        /// </summary>
        protected override bool SupportsSearchingCore
        {
            get
            {
                return true;
            }
        }

        protected override void OnListChanged(ListChangedEventArgs e)
        {
            try
            {
                // Off the synchronizing thread the same event arguments are re-posted and this
                // call returns. The re-posted call then takes the else branch.
                if (SyncManager.Instance.InvokeRequired)
                {
                    SyncManager.Instance.BeginInvoke(
                        new TicketBySymbolListCollectionHanlder(this.OnListChanged),
                        new object[] { e });
                }
                else
                {
                    if (e.ListChangedType == ListChangedType.ItemChanged)
                    {
                        // An item-changed event can arrive after the list has shrunk. If its index
                        // is no longer valid it is dropped, e.g. NewIndex 3 with Count 3.
                        if (e.NewIndex < Count)
                        {
                            base.OnListChanged(e);
                        }
                    }
                    else if (e.ListChangedType == ListChangedType.ItemDeleted)
                    {
                        // Exceptions thrown by handlers of a deletion notification are discarded
                        // here, so they do not reach the outer catch.
                        try
                        {
                            base.OnListChanged(e);
                        }
                        catch (Exception)
                        { }
                    }
                    else
                    {
                        base.OnListChanged(e);
                    }
                }
            }
            catch (Exception ex)
            {

            }
        }

        public bool Contains(string Symbol)
        {
            try
            {
                bool isContains = false;
                // Scans linearly and stops at the first group whose Symbol matches. No match, or
                // any exception during the scan, gives false.
                for(int i=0; i<Items.Count; i++)
                {
                    if(Items[i].Symbol == Symbol)
                    {
                        isContains = true;
                        break;
                    }
                }
                return isContains;
            }
            catch (Exception)
            {
                return false;
            }
        }


        protected override int FindCore(PropertyDescriptor prop, object key)
        {
            // The property descriptor is ignored. The key is turned into a string and matched
            // against each group's Symbol. For example, Find(prop, "ABC") returns the index of the
            // "ABC" group, or -1.
            for (int i = 0; i < Count; i++)
                if (Items[i].Symbol == Convert.ToString(key))
                    return i;
            return -1;
        }


        public void Add(string Symbol, Trade Ticket)
        {
        }

        /// <summary>
        /// Marked new, so it hides the inherited Add only when called through this class's type. A
        /// call through a base or interface reference reaches base.Add without this try/catch.
        /// </summary>
        public new void Add(TicketsBySymbolList Trade)
        {
            try
            {
                base.Add(Trade);
            }
            catch (Exception ex)
            { }
        }

        /// <summary>
        /// Get the index of the item with the Trade symbol.
        /// </summary>
        public int IndexOf(string Symbol)
        {
            try
            {
                for (int i = 0; i < Count; i++)
                {
                    if (Items[i].Symbol == Symbol)
                    {
                        return i;
                    }
                }
            }
            catch (Exception)
            {
            }
            // A symbol that is not found returns -1; Process only calls this after Contains
            // succeeds.
            return -1;
        }

        private delegate void TicketBySymbolCollectionRemoveHandler(int index);
        protected override void RemoveItem(int index)
        {
            try
            {
                if (SyncManager.Instance.InvokeRequired)
                {
                    SyncManager.Instance.BeginInvoke(
                        new TicketBySymbolCollectionRemoveHandler(this.RemoveItem),
                        new object[] { index });
                }
                else
                {
                    // An index at or past Count is ignored, so a queued removal of a position that
                    // no longer exists does nothing.
                    if (index < Count) base.RemoveItem(index);
                }
            }
            catch (Exception ex)
            {                

            }
        }

        private delegate void TicketBySymbolCollectionRemoveSymbolHandler(int Ticket, string Symbol);
        public void RemoveItemByTicketSymbol(int Ticket, string Symbol)
        {
            try
            {
                int index;
                if (SyncManager.Instance.InvokeRequired)
                {
                    // The call is re-posted and returns at once, so the caller cannot tell whether
                    // the ticket was removed.
                    SyncManager.Instance.BeginInvoke(
                        new TicketBySymbolCollectionRemoveSymbolHandler(this.RemoveItemByTicketSymbol),
                        new object[] { Ticket, Symbol });
                    return;
                }
                else
                {
                    index = IndexOf(Symbol);
                }

                // When IndexOf finds no group it returns -1, so Items[-1] throws and the catch
                // below ends the call quietly.
                Items[index].Remove(Ticket, Symbol);
                // RemoveAt goes through the RemoveItem override. Since this code already runs on
                // the synchronizing thread, the group is removed straight away.
                if (Items[index].Count == 0)
                {
                    // Once its last ticket is gone the whole group is removed instead of leaving
                    // an empty one bound to the screen.
                    RemoveAt(index);
                }
            }
            catch (Exception ex)
            { }
        }


        private delegate void TradeBySymbolCollectionRemoveHandler(Trade Ticket);
        public void RemoveItemByTicket(Trade Ticket)
        {
            try
            {
                int index;
                if (SyncManager.Instance.InvokeRequired)
                {
                    SyncManager.Instance.BeginInvoke(
                        new TradeBySymbolCollectionRemoveHandler(this.RemoveItemByTicket),
                        new object[] { Ticket });
                    return;
                }
                else
                {
                    // A null Ticket throws here and ends in the catch below.
                    index = IndexOf(Ticket.Symbol);
                }

                // This uses the group's Remove overload that takes the Trade itself, not a ticket
                // number and symbol.
                this.Items[index].Remove(Ticket);
                if (Items[index].Count == 0)
                {
                    RemoveAt(index);
                }
            }
            catch (Exception ex)
            { }
        }

        
        /// <summary>
        /// Calls from other threads are queued onto the interface thread, where the removals also
        /// run, so groups are only changed there.
        /// </summary>
        public void Process(Trade Trade)
        {            
            if (SyncManager.Instance.InvokeRequired)
            {
                SyncManager.Instance.BeginInvoke(
                    new TradeBySymbolCollectionProcessHandler(this.Process),
                    new object[] { Trade });
                return;
            }
            // The first trade for a symbol creates its group. Later trades with the same symbol go
            // to that group's own Process. This method has no catch, so exceptions reach its
            // caller.
            if (Contains(Trade.Symbol))
            {
                IndexProcess(Trade);
            }
            else
            {
                Add(new TicketsBySymbolList(Trade));
            }
        }



        private delegate void TradeBySymbolCollectionProcessHandler(Trade Trade);

        private void IndexProcess(Trade Trade)
        {
            // Relies on Contains having just found the symbol. For an unknown symbol IndexOf gives
            // -1, and Items[-1] throws.
            Items[IndexOf(Trade.Symbol)].Process(Trade);
        }

    }
}
