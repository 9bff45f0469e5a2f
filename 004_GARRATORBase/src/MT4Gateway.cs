using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Linq;

namespace GARRATOR.Base
{
    /// <summary>
    /// Provides communication with an MT4 mql4 EA.
    /// Important: the EA must be running with it's broker.
    /// </summary>
    public sealed class MT4Gateway : System.ComponentModel.INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;

        private MetaTraderApi.MetaTrader _gateway;
        public MetaTraderApi.MetaTrader MetaTrader
        {
            get { return _gateway; }
        }

        private MT4State _state;
        private string _accountCompany;

        private int _accountNumber;
        private bool _brokerConnectionState;
        private int _port;
        private string _terminalPath;

        /// <summary>
        /// Prepares a gateway to an instance of MT4 MetaTrader platform
        /// The MT4 gateway requires 1 minimum attach point 
        /// So its highly recommended that the port is always given if you expects to have multiple instances of MT4 running
        /// </summary>
        /// <param name="port">The gateway port of the MT4 terminal you wish to manage</param>
        public MT4Gateway(int port = -1)
        {
            _state = MT4State.None;
            _port = port;
            // A port of -1 means no attach point was given, so the gateway starts in
            // EaNotConnected and Connect never creates a MetaTrader instance.
            if (port == -1)
                State = MT4State.EaNotConnected;
        }

        /// <summary>
        /// Returns the attach point at which we attempted to attach ourselves to
        /// </summary>
        public int Port
        {
            get { return _port; }
        }

        /// <summary>
        /// Get's The resolved terminal specification file path
        /// </summary>
        public string TerminalPath
        {
            get { return _terminalPath; }
        }


        /// <summary>
        /// Provides the connection status of the MT4 terminal
        /// </summary>
        public MT4State State
        {
            get { return _state; }
            set
            {
                var previous = _state;
                _state = value;
                NotifyPropertyChanged("State");
                // Observers of the dependent properties are only told when the state moves into or
                // out of EaNotConnected, because only that state changes what those getters
                // return. Other transitions raise "State" alone.
                if (_state != MT4State.EaNotConnected && previous != MT4State.EaNotConnected) return;
                NotifyPropertyChanged("StringBrokerConnectionState");
                NotifyPropertyChanged("AccountNumber");
                NotifyPropertyChanged("AccountCompany");
            }
        }

        public string StringState
        {
            get
            {
                switch (_state)
                {
                    case MT4State.Available:
                        return "Available";
                    case MT4State.Connected:
                        return "Connected";
                    case MT4State.Busy:
                        return "Busy";
                    case MT4State.EaNotConnected:
                        return "Expert Not Running";
                    case MT4State.None:
                        return "Not Connected";
                    default:
                        return "Unknown";
                }
            }
        }

        /// <summary>
        /// returns the account number (numerical)
        /// 0 if not connected
        /// </summary>
        public int AccountNumber
        {
            // EaNotConnected masks the stored value with 0. The stored number is kept, so it shows
            // again once the state leaves EaNotConnected.
            get { return _state == MT4State.EaNotConnected ? 0 : _accountNumber; }
            set
            {
                _accountNumber = value;
                NotifyPropertyChanged("AccountNumber");
            }
        }

        /// <summary>
        /// Returns the broker connection state
        /// </summary>
        public bool BrokerConnectionState
        {
            get { return _brokerConnectionState; }
            set
            {
                _brokerConnectionState = value;
                NotifyPropertyChanged("BrokerConnectionState");
            }
        }

        public string StringBrokerConnectionState
        {
            get
            {
                if (this.State == MT4State.EaNotConnected) return "Broker Unknown";
                if (this.BrokerConnectionState) return "Broker Connected";
                return "Broker Disconnected";
            }
        }

        /// <summary>
        /// returns the account company
        /// will return "" if not connected
        /// </summary>
        public string AccountCompany
        {
            // EaNotConnected masks the stored company with "". Other states, None included, return
            // the stored value, which is null before the first successful Update.
            get { return _state == MT4State.EaNotConnected ? "" : _accountCompany; }
            set
            {
                _accountCompany = value;
                NotifyPropertyChanged("AccountCompany");
            }
        }

        /// <summary>
        /// Attempts to attach to the MT4 gateway on the given port
        /// </summary>
        public void Connect()
        {
            if (_port == -1)
            {
                State = MT4State.EaNotConnected;
                return;
            }
            // A fresh MetaTrader instance replaces any earlier one on each call. If it fails to
            // initialise, the state becomes None and no account data is read.
            _gateway = new MetaTraderApi.MetaTrader(null, _port);
            if (!_gateway.InitConnected)
            {
                State = MT4State.None;
                return;
            }
            Update();
        }

        /// <summary>
        /// Perform and update of the infomration held within the module based upon:
        /// 1 whether the module is connected to MT4
        /// 2 whether MT4 has an active broker connection
        /// 3 gives the account number and company information
        /// 4 Provides the resolved location of the terminal specification
        /// </summary>
        public void Update()
        {
            if (_gateway == null)
            {
                State = MT4State.None;
                return;
            }
            if (_port == -1)
            {
                State = MT4State.EaNotConnected;
                return;
            }
            try
            {
                // A positive value means some client has claimed the link. The claiming client's
                // process id decides whether this process holds it (Connected) or another one does
                // (Busy).
                if (_gateway.GetMT4State() > 0)
                {
                    //the EA is already claimed by a client, check which one.
                    int clientPid = _gateway.GetClientPid();
                    int currentPid = Process.GetCurrentProcess().Id;
                    // The claim is only trusted while the claiming process still exists. A claim
                    // left by an exited process is reset to 0 so the link shows as Available.
                    var found = Process.GetProcesses().Any(p2 => p2.Id == clientPid);
                    if (found)
                    {
                        if (clientPid != currentPid)
                            State = MT4State.Busy;
                        else State = MT4State.Connected;
                    }
                    else
                    {
                        //the client holding the EA is gone, release the link.
                        _gateway.SetMT4State(0);
                        State = MT4State.Available;
                    }
                }
                else
                {
                    State = MT4State.Available;
                }

                // Account details are read in every reachable state, including Busy. The setters
                // raise their own notices, but TerminalPath is assigned to the field and raises
                // none.
                AccountNumber = _gateway.AccountNumber();
                AccountCompany = _gateway.AccountCompany();
                BrokerConnectionState = _gateway.IsConnected();
                _terminalPath = _gateway.TerminalPath();
            }
            catch
            {
                // Any failure while querying the terminal, including during the account reads,
                // leaves the state as None. Values already read in this pass are kept.
                State = MT4State.None;
            }
        }

        //property change notification handling
        private void NotifyPropertyChanged(String info)
        {
            // Notices must reach handlers on the UI thread. Calls from other threads are re-queued
            // there asynchronously and this call returns at once, so handlers run later than the
            // change.
            if (SyncManager.Instance.InvokeRequired)
            {
                try
                {
                    // A failure to queue the notice is swallowed, so that notice is lost rather
                    // than thrown back to the caller.
                    SyncManager.Instance.BeginInvoke(new Action<String>(NotifyPropertyChanged),
                                                     new object[] {info});
                }
                catch
                {
                }
                return;
            }

            // The event delegate is read twice with no local copy. The null check and the raise
            // are only consistent while subscriptions change on this same thread.
            if (PropertyChanged == null) return;
            PropertyChanged(this, new PropertyChangedEventArgs(info));
        }
    }

    
}
