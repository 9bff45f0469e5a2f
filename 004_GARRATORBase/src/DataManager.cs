/*
 * Tracks the state of one MetaTrader 4 terminal session reached through an MT4Gateway. The
 * constructor builds empty account, trade, symbol and order-cancels-order collections, hooks the
 * open-trade list's events, sets up log4net and starts a low-priority background monitor thread
 * before marking the manager ready. Process is meant to be called repeatedly: each call re-reads
 * the gateway's terminal, refreshes data under a lock on that terminal object, and turns the
 * outcome into connection-status changes. Trade managers handed over by ticket are kept in a
 * sorted map.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.ComponentModel;
using System.Threading;
using log4net;
using System.Linq;
using MetaTraderApi;
using myfxapi;
using System.Web.Services;
using System.ComponentModel.Design.Serialization;


namespace GARRATOR.Base
{
    public partial class DataManager
    {
        private MT4Gateway _Gateway;
        private MetaTraderApi.MetaTrader _MetaTrader;
        private MT4State _State;
        private bool bFirstRun;
        private int iRefreshCounter;
        private int iClosedTradesCounter;
        private int iRefreshInterval = 5;
        private int iTickCounter;
        protected ILog Logger;
        private bool bLoadClosedTrades;
        private TicketBySymbolListCollection _TicketsBySymbol;
        private Thread _WorkerThread;
        private bool bProcessingEnabled;
        private bool bStopRequested;
        private SymbolSummaryCollection _SymbolSummaries;
        private BindingList<OrderCancelsOrder> _OCOList;
        private TradeList _ActiveTickets;
        private bool bAccountLoaded;
        private MetaTraderAccount _Account;
        private bool bConnected;
        private bool bReady;
        private bool bClosedTradesLoaded;
        private bool bFloatingLossReached;
        private bool bFloatingProfitReached;
        private bool bServerTimeReceived;
        private bool bDisposed;
        private int iOpenPositionsCount;
        private DateTime dtLastRefresh;
        private DateTime dtLastClosedTradesLoad;
        private DateTime dtLastServerTime;
        private DateTime dtLastSignal;
        private bool bServerTimeChanged;
        private DateTime dtServerTime;
        private double dTotalRiskPercent;
        /// <summary>
        /// Keyed by ticket number and enumerated in ascending ticket order; as a field initializer
        /// it already exists when the constructor body starts the monitor thread.
        /// </summary>
        private SortedDictionary<int, TradeManager> TradeManagerList = new SortedDictionary<int, TradeManager>();
        private bool bAuthenticated;
        private bool bRunning;
        private bool bAuthorisedBroker;
        private int iHistoryOrdersTotal;
        private DateTime dtLastTrigger;
        private bool bClosingTrades;
        // Storage of the events that DataManager.Properties and DataManager.TradeHistory declare with add/remove accessors.
        private DataRefreshedEventHandler _DataRefreshed;
        private ClosedTradesLoadedEventHandler _ClosedTradesLoaded;
        private SignalTradeFollowedEventHandler _SignalTradeFollowed;
        private BalanceChangedEventHandler _BalanceChanged;
        private ProfitChangedEventHandler _ProfitChanged;
        private AccountMarginChangedEventHandler _AccountMarginChanged;
        private FreeMarginChangedEventHandler _FreeMarginChanged;
        private TradeTakeProfitSetEventHandler _TradeTakeProfitSet;
        private TradeClosedEventHandler _TradeClosed;
        private TradeOpenedEventHandler _TradeOpened;
        private TradeAddedEventHandler _TradeAdded;
        private OrderSelectedEventHandler _OrderSelected;

        /// <summary>
        /// Fills every collection before the monitor thread starts, so that thread never meets a
        /// null list; bConnected starts false so the first successful Process call reports a
        /// connection.
        /// </summary>
        public DataManager(MT4Gateway gateway)
        {
            this._Gateway = gateway;
            this._MetaTrader = gateway.MetaTrader;
            this.bLoadClosedTrades = true;
            this.bProcessingEnabled = true;
            this._OCOList = new BindingList<OrderCancelsOrder>();
            this._Account = new MetaTraderAccount();
            this._ActiveTickets = new TradeList();
            this._TicketsBySymbol = new TicketBySymbolListCollection();
            this._SymbolSummaries = new SymbolSummaryCollection();
            this.bFirstRun = true;
            // Attached once for the manager's lifetime, so the open-trade list can report possible
            // order-cancels-order pairs, errors and log text back here.
            this._ActiveTickets.PossibleOCO += new Action<string, Trade, Trade>(_ActiveTickets_PossibleOCO);
            this._ActiveTickets.ErrorOccurred += new TradeList.ErrorOccurredEventHandler(_ActiveTickets_ErrorOccurred);
            this._ActiveTickets.Log += new TradeList.LogEventHandler(_ActiveTickets_Log);
            this.bConnected = false;
            this.bReady = false;
            this.bClosedTradesLoaded = false;

            Logger = LogManager.GetLogger("");
            // XmlConfigurator.Configure reads the log4net settings from the application
            // configuration file, so logging output depends on that file.
            log4net.Config.XmlConfigurator.Configure();
            Logger.Info(Thread.CurrentThread.ManagedThreadId.ToString() + "");

            // The trade-manager monitor (DataManager.TradeMonitorAndOpen) runs beside the refresh pass.
            new Thread(this.MonitorOpenTicketsThread) { Priority = ThreadPriority.Lowest, IsBackground = true }.Start();

            // Set last, after the logger and the monitor thread exist.
            this.bReady = true;
        }

        /// <summary>
        /// Returns the terminal reference last stored by the constructor or by Process, so it can
        /// lag behind the gateway until the next Process call.
        /// </summary>
        public MetaTraderApi.MetaTrader MetaTrader
        {
            get { return this._MetaTrader; }
        }

        public MT4Gateway Gateway
        {
            get { return this._Gateway; }
        }

        /// <summary>
        /// Raises connection events only when the state flips. Example: connected on calls 1 and 2,
        /// an exception on call 3: call 1 raises Connected and runs Connect, call 2 raises nothing,
        /// call 3 raises NotConnected.
        /// </summary>
        public void Process()
        {
            bool bMTConnected = false;

            try
            {
                // Re-read on each pass so that a terminal object replaced inside the gateway is
                // picked up here.
                this._MetaTrader = this._Gateway.MetaTrader;
                if (this.bProcessingEnabled == true && this._MetaTrader != null && this._MetaTrader.IsConnected())
                {
                    // The trade monitor takes the same lock for its pass: both select orders on the
                    // terminal and walk the open-trade list that this refresh changes.
                    lock (this._MetaTrader)
                        RefreshData();
                    // Reached only when RefreshData returns normally; an exception, disabled
                    // processing or a missing or disconnected terminal leaves this false, and the
                    // pass then counts as disconnected.
                    bMTConnected = true;
                }
            }
            catch (System.Net.Sockets.SocketException)
            {
                // Socket and remoting failures are treated as a lost link rather than passed to
                // HandleException.
                SetConnectionStatus("", false);
            }
            catch (System.Runtime.Remoting.RemotingException)
            {
                SetConnectionStatus("", false);
            }
            catch (Exception ex)
            {
                if (ex.Message.ToLower().Contains(""))
                {
                    SetConnectionStatus("", false);
                }
                else
                {
                    HandleException(System.Reflection.MethodBase.GetCurrentMethod(), ex, "", "");
                }
            }

            if (bMTConnected == true)
            {
                if (this.bConnected == false)
                {
                    this.bConnected = true;
                    OnMT4ConnectionStatusChanged(enConnectionStatus.Connected);
                    // The session has reached the terminal: register its account (Connect).
                    Connect();
                }
            }
            else if (this.bConnected == true)
            {
                this.bConnected = false;
                OnMT4ConnectionStatusChanged(enConnectionStatus.NotConnected);
            }

            return;
        }

        /// <summary>
        /// SortedDictionary.Add throws ArgumentException if this ticket already has a manager, so
        /// each ticket can be handed over only once.
        /// </summary>
        public void HandoverTradeManager(int fromTicket, TradeManager manager)
        {
            TradeManagerList.Add(fromTicket, manager);
        }
    }
}
