/*
 * Connects this manager to a MetaTrader terminal and publishes the account's figures and state,
 * and also answers questions about open trades (total risk, whether a pending order fits the
 * positions already held) and keeps the list of order-cancels-order groups. Connect starts the
 * terminal timer, claims the link for this process and pushes balance, profit, margin, equity and
 * position count through SyncManager.Instance.BeginInvoke. If the terminal reports a connection,
 * it builds an MT4Account and passes it to fireAccountChange, which republishes the figures,
 * records the account entity and raises AccountConnected and TotalRiskPercentChanged. The methods
 * share _ActiveTickets, _OCOList and _Account.
 */
using System;
using System.ComponentModel.Design;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using MetaTraderApi;

namespace GARRATOR.Base
{
	public partial class DataManager 
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public bool ValidateSymbol(string Symbol) {
			int res = 0;
			// The spread value is thrown away; the query is made only so that GetLastError, read
			// straight after, reports whether the terminal accepted the symbol.
			this._MetaTrader.MarketInfo(Symbol, MetaTraderApi.InfoMode.SPREAD);
			res = this._MetaTrader.GetLastError();
			
			// Only this one error code rejects the symbol; any other code, including other
			// failures, returns true.
			if (res == 4106)
				return false;
			return true;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		public void ResetDefaultTPSLFlag()
		{
			Trade trd;
			// Clears the default take-profit/stop-loss flag on every active ticket; with no active
			// tickets nothing changes.
			foreach (Trade trd_loopVariable in this._ActiveTickets)
			{
				trd = trd_loopVariable;
				SetUseDefaultTPSLFlag(trd, false);
			}
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		public double GetTotalRisk()
		{
			// Sums each active ticket's risk fraction and caps the total at 1, so 0.4 + 0.5 + 0.3
			// gives 1, and no tickets gives 0. Only the top is capped, so a negative sum is
			// returned as it is.
			double TotalRisk = 0;
			int x;
        
			for (x = 0; x <= this._ActiveTickets.Count - 1; x++) {
				TotalRisk += this._ActiveTickets[x].AccountRiskPercentDouble;
			}
        
			return Math.Min(1d, TotalRisk);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		bool enablePending(TradeDirection cmd, string Symbol) {
			// True when any open trade on the same symbol runs in the direction the pending order
			// would open; for example, a BuyStop with an open Buy on that symbol returns true. A
			// command other than the four limit and stop types always returns false.
			bool res = false;
			int z;
			for (z = 0; z <= this._ActiveTickets.Count - 1; z++) {
				if (!(this._ActiveTickets[z].Symbol == Symbol))
					continue;
				
				if (cmd == TradeDirection.BuyLimit || cmd == TradeDirection.BuyStop) {
					if (this._ActiveTickets[z].Direction == TradeDirection.Buy)
						res = true;
				} else if (cmd == TradeDirection.SellLimit || cmd == TradeDirection.SellStop) {
					if (this._ActiveTickets[z].Direction == TradeDirection.Sell)
						res = true;
				}
			}
			
			return res;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		bool disablePending(TradeDirection cmd, string Symbol) {
			// Mirror of enablePending: true when an open trade on the same symbol runs against the
			// pending order, such as a SellLimit while a Buy is open.
			bool res = false;
			int z;
			for (z = 0; z <= this._ActiveTickets.Count - 1; z++) {
				if (!(this._ActiveTickets[z].Symbol == Symbol))
					continue;
				
				if (cmd == TradeDirection.BuyLimit || cmd == TradeDirection.BuyStop) {
					if (this._ActiveTickets[z].Direction == TradeDirection.Sell)
						res = true;
				} else if (cmd == TradeDirection.SellLimit || cmd == TradeDirection.SellStop) {
					if (this._ActiveTickets[z].Direction == TradeDirection.Buy)
						res = true;
				}
			}
			return res;
		}
		
		
		
		[MethodImpl(MethodImplOptions.NoInlining)]//deletes any OCO groups that this trade is a member of
        public void DeleteOCO(Trade trade)
        {
			int i;

			// Removes only the first group that holds the trade in either slot and then stops, so
			// a trade in two groups needs two calls.
			for (i = 0; i <= this._OCOList.Count - 1; i++) {
				if (this._OCOList[i].Order1Trade == trade) {
					this._OCOList.RemoveAt(i);
					break;
				}
				if (this._OCOList[i].Order2Trade == trade) {
					this._OCOList.RemoveAt(i);
					break;
				}
			}
        }
		
        [MethodImpl(MethodImplOptions.NoInlining)]//deletes any OCO groups that match the specified trades and symbol
		public void DeleteOCO(Trade trade1, Trade trade2, string Symbol)
		{
			int i;

			// The pair must match in order, trade1 as Order1Trade and trade2 as Order2Trade, and
			// the symbol must match too; a group holding the same trades swapped stays in the
			// list.
			for (i = 0; i <= this._OCOList.Count - 1; i++) {
				if (this._OCOList[i].Order1Trade == trade1) {
					if (this._OCOList[i].Order2Trade == trade2 && this._OCOList[i].Symbol == Symbol)
						this._OCOList.RemoveAt(i);
				}
			}
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected void _ActiveTickets_Log(LogItemType Type, string Message)
		{
			// Forwards log entries from the ticket collection to the shared Log instance.
			LogMessage(Log.Instance, Type, Message);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected void _ActiveTickets_ErrorOccurred(string Location, Exception Ex, string AddittionalInfo)
		{
			// Ex.ToString() puts the exception type, message and stack trace into the entry, with
			// each part on its own line.
			LogMessage(Log.Instance, LogItemType.Error, "Location: " + Location + "\r\nException: " + Ex.ToString() + "\r\nAddittional Info: " + AddittionalInfo);
		}
        
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected void _ActiveTickets_PossibleOCO(string symbol, Trade trade1, Trade trade2)
		{
			// Skipped when nothing is subscribed; otherwise the handler gets symbol, trade1 and
			// trade2 in that order through SyncManager instead of being called directly.
			if (this.PossibleOCO != null) {
				SyncManager.Instance.BeginInvoke(this.PossibleOCO, new object[] { symbol, trade1, trade2 });
			}
		}

		
		[MethodImpl(MethodImplOptions.NoInlining)]//determines if a trade is part of an OCO
		private bool isPartOfOCO(Trade e)
		{
			bool result;
			int x;
			// Returns at the first group that holds the trade in either slot.
			for (x = 0; x <= this._OCOList.Count - 1; x++) {
				if ((this._OCOList[x].Order1Trade == e)) {
					result = true;
                    return result;
				}
				if ((this._OCOList[x].Order2Trade == e)) {
					result = true;
                    return result;
				}
			}
			result = false;
            return result;
		}
        
		[MethodImpl(MethodImplOptions.NoInlining)]//adds a new OCO to the list
		public void AddOCO(OrderCancelsOrder NewOCO)
        {
            // No check for duplicates or overlap; a trade can end up in more than one group.
            this._OCOList.Add(NewOCO);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void fireAccountChange(MT4Account acct)
		{
			// Account number 0 is treated as no account, so every figure goes out as zero and the
			// currency as an empty string.
			if (acct.AccountNumber == 0) {
				if (!(this._BalanceChanged == null))
					SyncManager.Instance.BeginInvoke(this._BalanceChanged, new object[] { 0 });
				
				if (!(this._ProfitChanged == null))
					SyncManager.Instance.BeginInvoke(this._ProfitChanged, new object[] { 0, "" });
				
				if (!(this.OpenPositionsCountChanged == null))
					SyncManager.Instance.BeginInvoke(this.OpenPositionsCountChanged, new object[] { 0 });
				
				if (!(this._AccountMarginChanged == null))
					SyncManager.Instance.BeginInvoke(this._AccountMarginChanged, new object[] { 0 });
				
				if (!(this.EquityChanged == null))
					SyncManager.Instance.BeginInvoke(this.EquityChanged, new object[] { 0, 0 });
				
				if (!(this._FreeMarginChanged == null))
					SyncManager.Instance.BeginInvoke(this._FreeMarginChanged, new object[] { 0 });
			} else {
				// The account passed in is compared with the terminal's current login, and both
				// numbers go to OnAccountChanged, the passed one first.
				if (acct.AccountNumber != this._MetaTrader.AccountNumber())
					this.OnAccountChanged(acct.AccountNumber, this._MetaTrader.AccountNumber());
				
				if (!(this._BalanceChanged == null))
					SyncManager.Instance.BeginInvoke(this._BalanceChanged, new object[] { this._MetaTrader.AccountBalance() });
				
				if (!(this._ProfitChanged == null))
					SyncManager.Instance.BeginInvoke(this._ProfitChanged, new object[] { this._MetaTrader.AccountProfit(), this._Account.AccountCurrency });
				
				if (!(this.OpenPositionsCountChanged == null))
					SyncManager.Instance.BeginInvoke(this.OpenPositionsCountChanged, new object[] { this._ActiveTickets.Count });
				
				if (!(this._AccountMarginChanged == null))
					SyncManager.Instance.BeginInvoke(this._AccountMarginChanged, new object[] { this._MetaTrader.AccountMargin() });
				
				if (!(this.EquityChanged == null))
					SyncManager.Instance.BeginInvoke(this.EquityChanged, new object[] { this._MetaTrader.AccountEquity(), this._MetaTrader.AccountFreeMargin() });
				
				if (!(this._FreeMarginChanged == null))
					SyncManager.Instance.BeginInvoke(this._FreeMarginChanged, new object[] { this._MetaTrader.AccountFreeMargin() });
			}
			
			// The session's account takes the connected number, which RefreshData needs before it
			// loads closed trades or watches for an account change.
			SetAccountNumber(this._Account, acct.AccountNumber);
			// The entity is saved first if it is missing, so the ID lookup below finds it.
			if (!this.AccountEntityExists(acct.AccountNumber, acct.AccountCompany, acct.IsDemo))
				this.SaveAccountEntity(acct.AccountNumber, acct.AccountCompany, acct.IsDemo);
			
			Settings.Instance.ConnectedAccountID = this.GetAccountEntityID(acct.AccountNumber, acct.AccountCompany, acct.IsDemo);
			
			if (!(this.AccountConnected == null))
				SyncManager.Instance.BeginInvoke(this.AccountConnected, new object[] {acct});
				
			// Sent last, after the account is stored; the value comes from GetTotalRisk and is at
			// most 1.
			if (!(this.TotalRiskPercentChanged == null))
				SyncManager.Instance.BeginInvoke(this.TotalRiskPercentChanged, new object[] {this.GetTotalRisk()});
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Connect()
		{
			// In testing mode the terminal is never touched and no events are raised.
			if (EnableTesting){
				return;
			}
			
			MT4Account acct;
			try {
				this._MetaTrader.EnableNews(1);
				// The refresh interval comes from Settings.Instance.TimerRefresh.
				this._MetaTrader.StartTimer(Settings.Instance.TimerRefresh);
				this.State = MT4State.Connected;
				// The link is claimed for this process, so its gateway shows Connected here and Busy
				// to other consoles; DisconnectThreadRun releases it (state 0).
				this._MetaTrader.SetClientPid(System.Diagnostics.Process.GetCurrentProcess().Id);
				this._MetaTrader.SetMT4State(System.Diagnostics.Process.GetCurrentProcess().Id);
				
				// These figures go out before IsConnected is checked, so subscribers receive them
				// even when the login turns out not to be connected.
				if (!(this._BalanceChanged == null))
					SyncManager.Instance.BeginInvoke(this._BalanceChanged, new object[] { this._MetaTrader.AccountBalance() });
				
				if (!(this._ProfitChanged == null))
					SyncManager.Instance.BeginInvoke(this._ProfitChanged, new object[] { this._MetaTrader.AccountProfit(), this._Account.AccountCurrency });
				
				if (!(this.OpenPositionsCountChanged == null))
					SyncManager.Instance.BeginInvoke(this.OpenPositionsCountChanged, new object[] { this._ActiveTickets.Count });
				
				if (!(this._AccountMarginChanged == null))
					SyncManager.Instance.BeginInvoke(this._AccountMarginChanged, new object[] { this._MetaTrader.AccountMargin() });
				
				if (!(this.EquityChanged == null))
					SyncManager.Instance.BeginInvoke(this.EquityChanged, new object[] { this._MetaTrader.AccountEquity(), this._MetaTrader.AccountFreeMargin() });
				
				if (!(this._FreeMarginChanged == null))
					SyncManager.Instance.BeginInvoke(this._FreeMarginChanged, new object[] { this._MetaTrader.AccountFreeMargin() });
				
				if (this._MetaTrader.IsConnected()) {
					string serverInfo = this._MetaTrader.AccountServer() + "\r\nData Server: " + this._MetaTrader.AccountServer();
					this.SetConnectionStatus("", true);
					// Convert.ToBoolean turns the terminal's IsDemo value into a flag, where any
					// non-zero value means demo.
					acct = new MT4Account(this._MetaTrader.AccountName(), 
						this._MetaTrader.AccountNumber(), 
						Convert.ToBoolean(this._MetaTrader.IsDemo()), 
						this._MetaTrader.AccountCompany(), 
						Globals.GetCurrencyByCurrencyString(this._MetaTrader.AccountCurrency()));
					// fireAccountChange sends the same figures again, then stores the account and
					// raises AccountConnected.
					this.fireAccountChange(acct);
				} else {
					this.SetConnectionStatus("Not connected on this login? err: ", false);
				}
			} catch (System.Net.Sockets.SocketException) {
				// Socket and remoting failures only set a disconnected status and are not
				// rethrown.
				this.SetConnectionStatus("Login error (sock) (", false);

			} catch (System.Runtime.Remoting.RemotingException) {
				this.SetConnectionStatus("Login error (rem) (", false);
				
			} catch (Exception e) {
				
				// Only an exception whose type name is Clipboard is turned into a status message;
				// every other exception is rethrown to the caller.
				if (e.GetType().Name == "Clipboard") {
				    this.SetConnectionStatus("Please close all inactive MT4 accounts. Another MT4 login may be blocking the clipboard.", false);
				} else {
				    throw e;
				}
			}
		}
	}
}
