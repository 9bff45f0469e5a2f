/*
 * Queues trade actions in one shared instance, created by the static constructor, and later marks
 * all of them completed. Enqueue either hands the action to the EnqueueLoggedOut handlers or adds
 * it to the queue under a lock on the queue. ProcessPendingActions drains the queue under that
 * same lock.
 */
using System.Collections.Generic;

namespace GARRATOR.Base.TradeActions
{
    public class TradeActionsManager
    {
        private Queue<TradeAction> pendingActions;

        static TradeActionsManager()
        {
            Instance = new TradeActionsManager();
        }

        public static TradeActionsManager Instance { get; private set; }

        public event TradeActionsManager.EnqueueLoggedOutEventHandler EnqueueLoggedOut;

        private TradeActionsManager()
        {
            this.pendingActions = new Queue<TradeAction>();
        }

        public bool Enqueue(TradeAction action)
        {
            DataManager dataManager = RootManager.Instance.DataManager;
            // The action is redirected only when all four hold: the call runs on the sync thread,
            // a DataManager exists, it is not authenticated, and a handler is subscribed.
            // Otherwise it is queued, even when logged out.
            if (!SyncManager.Instance.InvokeRequired && dataManager != null && !dataManager.IsAuthenticated && this.EnqueueLoggedOut != null)
            {
                // The handlers receive the action as their only argument, and returning false
                // tells the caller it was not queued.
                SyncManager.Instance.BeginInvoke(this.EnqueueLoggedOut, new object[] { action });
                return false;
            }
            lock (this.pendingActions)
            {
                this.pendingActions.Enqueue(action);
            }
            return true;
        }

        public void WaitTradeAction(TradeAction action) => action.WaitForCompletion();

        internal void ProcessPendingActions()
        {
            lock (this.pendingActions)
            {
                // Actions complete in the order they were queued, and RaiseCompleted runs while
                // the lock is held, so a concurrent Enqueue waits until draining ends.
                while (this.pendingActions.Count > 0)
                    this.pendingActions.Dequeue().RaiseCompleted();
            }
        }

        public delegate void EnqueueLoggedOutEventHandler(TradeAction action);
    }
}
