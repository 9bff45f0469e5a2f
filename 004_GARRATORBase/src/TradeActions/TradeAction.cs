/*
 * Base class for a single broker operation: a subclass supplies ExecuteSpecific, and
 * RaiseCompleted or RaiseFailed record the outcome, release anyone blocked in WaitForCompletion
 * and post the Completed event through SyncManager.
 */
using System;
using System.Threading;

namespace GARRATOR.Base.TradeActions
{
    public abstract class TradeAction
    {
        public event TradeActionCompletedEventHandler Completed;

		protected MetaTraderApi.MetaTrader _metaTrader;
		protected bool _isSuccessful;
		protected bool _isCompleted;
        protected EventWaitHandle _completedEvent;

        public TradeAction(MetaTraderApi.MetaTrader metaTrader)
        {
			_metaTrader = metaTrader;
            // Manual reset keeps the handle signalled once it is set, so every waiter is released,
            // including later callers of WaitForCompletion.
            _completedEvent = new EventWaitHandle(false, EventResetMode.ManualReset);
        }

		public bool IsSuccessful
		{
			get { return _isSuccessful; }
		}

		public bool IsCompleted
		{
			get { return _isCompleted; }
		}

        protected abstract void ExecuteSpecific();

        public void WaitForCompletion()
        {
            _completedEvent.WaitOne();
        }

        internal void RaiseCompleted()
        {
            Exception exception = null;

            // Runs the work synchronously on the calling thread; any exception becomes a failed
            // result passed to Completed instead of propagating.
            try
            {
                ExecuteSpecific();
                _isSuccessful = true;
            }
            catch (Exception ex)
            {
                exception = ex;
                _isSuccessful = false;
            }

            // The flags are set before the handle is signalled, so a released waiter reads the
            // final state.
            _isCompleted = true;
            _completedEvent.Set();
            if (Completed != null)
            {
                SyncManager.Instance.BeginInvoke(Completed, new object[] { this, exception });
            }
        }

        internal void RaiseFailed()
        {
            _isSuccessful = false;
            _isCompleted = true;
            _completedEvent.Set();
            if (Completed != null)
            {
                SyncManager.Instance.BeginInvoke(Completed, new object[] { this, null });
            }
        }
    }
}
