using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.Threading;
using GARRATOR.Base.Rest;

namespace GARRATOR.Base
{
    /// <summary>
    /// Logging class for GARRATOR components
    /// </summary>
    [LicenseProvider(typeof(LogLicenseProvider))]
    public class Log
    {
        #region Singleton
        public static Log Instance { get; private set; }

        /// <summary>
        /// The static constructor builds the single instance on first use of the class, so a failed
        /// license check surfaces as a TypeInitializationException and leaves the type unusable for
        /// the rest of the process.
        /// </summary>
        static Log()
        {
            Log.Instance = new Log();
        }
        #endregion

        #region Constructors
        private Log()
        {
            // Throws when no valid license is found, so no instance exists without one.
            System.ComponentModel.LicenseManager.Validate(typeof(Log));
        }
        #endregion

        /// <summary>
        /// Used in LogMessage
        /// </summary>
        public event MessageEventLoggedHandler MessageLogged;
        /// <summary>
        /// Used in LogBrokerError
        /// </summary>
        public event BrokerErrorLoggedEventHandler BrokerErrorLogged;
        /// <summary>
        /// Used in LogError
        /// </summary>
        public event ErrorLoggedEventHandler ErrorLogged;

        /// <summary>
        /// Method for logging messages within the GARRATOR framework
        /// </summary>
        /// <param name="type">Log type message corresponds to</param>
        /// <param name="message">Message to log</param>
        public void LogMessage(LogItemType type, string message)
        {
            // Handlers run later through SyncManager, not on the caller's thread; with no
            // subscribers the message is dropped.
            if (this.MessageLogged != null)
                SyncManager.Instance.BeginInvoke(MessageLogged, new object[] { type, message });
        }
        /// <summary>
        /// Methog for logging errors within the GARRATOR framework
        /// </summary>
        /// <param name="ex">Exception that was caught</param>
        /// <param name="location">The library/class/method where the exception was caught</param>
        /// <param name="additionalMessage">Additional details about the error that don't exist in the exception itself</param>
        public void LogError(Exception ex, String location, String additionalMessage)
        {
            if (this.ErrorLogged != null)
                SyncManager.Instance.BeginInvoke(this.ErrorLogged, new object[] { ex, location, additionalMessage });
        }

        public void LogBrokerError(int ticketNumber, List<MT4Error> errorList, String errorMessage, String operation, String location)
        {
            if (this.BrokerErrorLogged != null)
                SyncManager.Instance.BeginInvoke(this.BrokerErrorLogged, new object[] { ticketNumber, errorList, errorMessage, operation, location });
        }

        public void LogTradeEvent(String eventType, String brokerName, int accountNumber, String accountType, String accountCurrency, double triggerPips, Trade trade)
        {
            // The username is read now, on the calling thread, so a later settings change does not
            // alter this event.
            PublishTradeEvent eventObject = new PublishTradeEvent(Settings.Instance.Username, eventType, brokerName, accountNumber, accountType, accountCurrency, triggerPips, trade);
            // Each trade event gets its own thread so the caller never waits on the remote report;
            // no pooling or queueing, so a burst of events starts a burst of threads.
            Thread reportingThread = new Thread(eventObject.Report);
            reportingThread.Name = "ReportToAPIService";
            // Background so a pending report never keeps the process alive; a report still running
            // at exit is abandoned.
            reportingThread.IsBackground = true;
            reportingThread.Start();
        }
    }

}
