namespace GARRATOR.Base.TradeActions
{
    using System;

    /// <summary>
    /// A finished trade action as DataManager.Completed hands it on: the action and the exception
    /// it ended with, null when it completed without error.
    /// </summary>
    public class TradeActionCompletedEventArgs : EventArgs
    {
        public TradeActionCompletedEventArgs(TradeAction action, Exception exception)
        {
            this.Action = action;
            this.Exception = exception;
        }

        public TradeAction Action { get; private set; }

        public Exception Exception { get; private set; }
    }
}
