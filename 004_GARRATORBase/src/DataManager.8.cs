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
			MetaTraderApi.MetaTrader.MarketInfo(this.eSr9iuyWm, Symbol, MetaTraderApi.InfoMode.MODE_SPREAD);
			res = MetaTraderApi.MetaTrader.GetLastError(this.eSr9iuyWm);
			
			// Only this one error code marks the symbol invalid. Any other result, including other
			// failures, returns true, so the MarketInfo call above is made only to set the last
			// error.
			if (res == 4106)
				return false;
			return true;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		public void ResetDefaultTPSLFlag()
		{
			Trade trd;
			foreach (Trade trd_loopVariable in this.eqsZwK7WV)
			{
				trd = trd_loopVariable;
				SetUseDefaultTPSLFlag(trd, false);
			}
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		public double GetTotalRisk()
		{
			double TotalRisk = 0;
			int x;
        
			// If the list is empty, the loop does not run and the total is 0.
			for (x = 0; x <= this.eqsZwK7WV.Count - 1; x++) {
				TotalRisk += GetTradeRisk(this.eqsZwK7WV[x]);
			}
        
			// The summed risk is capped at 1. For example, trade risks of 0.6 and 0.7 add up to
			// 1.3, but the method returns 1.
			return Math.Min(1d, TotalRisk);
		}

		/// <summary>
		/// Returns true when at least one open trade on the same symbol points the same way as the
		/// pending order, for example a Buy trade with a BuyLimit or BuyStop. Directions that are
		/// not pending orders always give false.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		bool enablePending(TradeDirection cmd, string Symbol) {
			bool res = false;
			int z;
			for (z = 0; z <= this.eqsZwK7WV.Count - 1; z++) {
				if (!(this.eqsZwK7WV[z].Symbol == Symbol))
					continue;
				
				if (cmd == TradeDirection.BuyLimit || cmd == TradeDirection.BuyStop) {
					if (this.eqsZwK7WV[z].TradeDirection == TradeDirection.Buy)
						res = true;
				} else if (cmd == TradeDirection.SellLimit || cmd == TradeDirection.SellStop) {
					if (this.eqsZwK7WV[z].TradeDirection == TradeDirection.Sell)
						res = true;
				}
			}
			
			return res;
		}
		
		/// <summary>
		/// This mirrors enablePending but looks for an opposite-direction trade on the symbol, for
		/// example a Sell trade with a BuyLimit or BuyStop.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		bool disablePending(TradeDirection cmd, string Symbol) {
			bool res = false;
			int z;
			for (z = 0; z <= this.eqsZwK7WV.Count - 1; z++) {
				if (!(this.eqsZwK7WV[z].Symbol == Symbol))
					continue;
				
				if (cmd == TradeDirection.BuyLimit || cmd == TradeDirection.BuyStop) {
					if (this.eqsZwK7WV[z].TradeDirection == TradeDirection.Sell)
						res = true;
				} else if (cmd == TradeDirection.SellLimit || cmd == TradeDirection.SellStop) {
					if (this.eqsZwK7WV[z].TradeDirection == TradeDirection.Buy)
						res = true;
				}
			}
			return res;
		}
		
		
		
		[MethodImpl(MethodImplOptions.NoInlining)]//deletes any OCO groups that this trade is a member of
        public void DeleteOCO(Trade trade)
        {
			int i;

			// The loop stops after the first removal, so at most one group is removed per call. A
			// trade in either order slot counts as a match.
			for (i = 0; i <= this.eELj15KPi.Count - 1; i++) {
				if (this.eELj15KPi[i].Order1Trade == trade) {
					this.eELj15KPi.RemoveAt(i);
					break;
				}
				if (this.eELj15KPi[i].Order2Trade == trade) {
					this.eELj15KPi.RemoveAt(i);
					break;
				}
			}
        }
		
        [MethodImpl(MethodImplOptions.NoInlining)]//deletes any OCO groups that match the specified trades and symbol
		public void DeleteOCO(Trade trade1, Trade trade2, string Symbol)
		{
			int i;

			// Removing an item shifts the later items down by one while i still advances, so the
			// item that moves into slot i is not checked in this pass.
			for (i = 0; i <= this.eELj15KPi.Count - 1; i++) {
				if (this.eELj15KPi[i].Order1Trade == trade1) {
					if (this.eELj15KPi[i].Order2Trade == trade2 && this.eELj15KPi[i].Symbol == Symbol)
						this.eELj15KPi.RemoveAt(i);
				}
			}
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected void _ActiveTickets_Log(LogItemType Type, string Message)
		{
			Log(NullLogger, Type, Message);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected void _ActiveTickets_ErrorOccurred(string Location, Exception Ex, string AddittionalInfo)
		{
			Log(NullLogger, LogItemType.Error, "Location: " + Location + "\r\nException: " + Ex.ToString() + "\r\nAddittional Info: " + AddittionalInfo);
		}
        
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected void _ActiveTickets_PossibleOCO(string symbol, Trade trade1, Trade trade2)
		{
			if (this.eEGhdwOfW7 != null) {
				SyncManager.BeginInvoke(this.eEGhdwOfW7, new object[] { symbol, trade1, trade2 });
			}
		}

		
		[MethodImpl(MethodImplOptions.NoInlining)]//determines if a trade is part of an OCO
		private bool isPartOfOCO(Trade e)
		{
			// A trade counts as part of an OCO group if it appears in either order slot of any
			// group.
			bool result;
			int x;
			for (x = 0; x <= this.eELj15KPi.Count - 1; x++) {
				if ((this.eELj15KPi[x].Order1Trade == e)) {
					result = true;
                    return result;
				}
				if ((this.eELj15KPi[x].Order2Trade == e)) {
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
            this.eELj15KPi.Add(NewOCO);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void fireAccountChange(MT4Account acct)
		{
			// An account number of 0 resets every display to zero and clears the currency text,
			// without querying the terminal.
			if (acct.AccountNumber == 0) {
				if (!(this.e1nuRimW1 == null))
					SyncManager.BeginInvoke(this.e1nuRimW1, new object[] { 0 });
				
				if (!(this.eshLGBah6 == null))
					SyncManager.BeginInvoke(this.eshLGBah6, new object[] { 0, "" });
				
				if (!(this.eKThYCxFG6 == null))
					SyncManager.BeginInvoke(this.eKThYCxFG6, new object[] { 0 });
				
				if (!(this.eV5pibgsH == null))
					SyncManager.BeginInvoke(this.eV5pibgsH, new object[] { 0 });
				
				if (!(this.edVhebDa7u == null))
					SyncManager.BeginInvoke(this.edVhebDa7u, new object[] { 0, 0 });
				
				if (!(this.eS1zeMpfR == null))
					SyncManager.BeginInvoke(this.eS1zeMpfR, new object[] { 0 });
			} else {
				// The change handler is raised only when the terminal reports a different account
				// number from the one passed in.
				if (acct.AccountNumber != MT4v1.AccountNumber(this.eSr9iuyWm))
					this.OnAccountChanged(acct.AccountNumber, acct.AccountNumber);
				
				if (!(this.e1nuRimW1 == null))
					SyncManager.BeginInvoke(this.e1nuRimW1, new object[] { MT4v1.AccountBalance(this.eSr9iuyWm) });
				
				if (!(this.eshLGBah6 == null))
					SyncManager.BeginInvoke(this.eshLGBah6, new object[] { MT4v1.AccountProfit(this.eSr9iuyWm), this.ergF9KsUp.Currency });
				
				if (!(this.eKThYCxFG6 == null))
					SyncManager.BeginInvoke(this.eKThYCxFG6, new object[] { this.eqsZwK7WV.Count });
				
				if (!(this.eV5pibgsH == null))
					SyncManager.BeginInvoke(this.eV5pibgsH, new object[] { MT4v1.AccountMargin(this.eSr9iuyWm) });
				
				if (!(this.edVhebDa7u == null))
					SyncManager.BeginInvoke(this.edVhebDa7u, new object[] { MT4v1.AccountEquity(this.eSr9iuyWm), MT4v1.AccountFreeMargin(this.eSr9iuyWm) });
				
				if (!(this.eS1zeMpfR == null))
					SyncManager.BeginInvoke(this.eS1zeMpfR, new object[] { MT4v1.AccountFreeMargin(this.eSr9iuyWm) });
			}
			
			// The account is registered before its ID is looked up, so the lookup on the next line
			// can find it.
			if (!this.IsKnownAccount(acct.AccountNumber, acct.AccountCompany, acct.IsDemo))
				this.RegisterAccount(acct.AccountNumber, acct.AccountCompany, acct.IsDemo);
			
			My.Settings.ConnectedAccountID = this.ConnectedAccountID(acct.AccountNumber, acct.AccountCompany, acct.IsDemo);
			
			if (!(this.eH9hD5TtnH == null))
				SyncManager.BeginInvoke(this.eH9hD5TtnH, new object[] {acct});
				
			// Total risk is sent last, after the account itself has been published.
			if (!(this.efNhhGmU7A == null))
				SyncManager.BeginInvoke(this.efNhhGmU7A, new object[] {this.GetTotalRisk()});
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Connect()
		{
			// In testing mode no terminal calls are made at all, and the state is left unchanged.
			if (EnableTesting){
				return;
			}
			
			MT4Account acct;
			try {
				MT4v1.EnableNews(this.eSr9iuyWm, 1);
				MT4v1.StartTimer(this.eSr9iuyWm, My.Settings.TimerInterval);
				// The state is set to Connected before the link is checked, so it stays Connected
				// even when IsConnected returns false below.
				this.State = MT4State.Connected;
				
				// These values are pushed once before the connection check. fireAccountChange then
				// pushes them again when connected.
				if (!(this.e1nuRimW1 == null))
					SyncManager.BeginInvoke(this.e1nuRimW1, new object[] { MT4v1.AccountBalance(this.eSr9iuyWm) });
				
				if (!(this.eshLGBah6 == null))
					SyncManager.BeginInvoke(this.eshLGBah6, new object[] { MT4v1.AccountProfit(this.eSr9iuyWm), this.ergF9KsUp.Currency });
				
				if (!(this.eKThYCxFG6 == null))
					SyncManager.BeginInvoke(this.eKThYCxFG6, new object[] { this.eqsZwK7WV.Count });
				
				if (!(this.eV5pibgsH == null))
					SyncManager.BeginInvoke(this.eV5pibgsH, new object[] { MT4v1.AccountMargin(this.eSr9iuyWm) });
				
				if (!(this.edVhebDa7u == null))
					SyncManager.BeginInvoke(this.edVhebDa7u, new object[] { MT4v1.AccountEquity(this.eSr9iuyWm), MT4v1.AccountFreeMargin(this.eSr9iuyWm) });
				
				if (!(this.eS1zeMpfR == null))
					SyncManager.BeginInvoke(this.eS1zeMpfR, new object[] { MT4v1.AccountFreeMargin(this.eSr9iuyWm) });
				
				if (MT4v1.IsConnected(this.eSr9iuyWm)) {
					string serverInfo = MT4v1.AccountServer(this.eSr9iuyWm) + "\r\nData Server: " + MT4v1.DataServer(this.eSr9iuyWm);
					this.SetConnectionStatus("", true);
					acct = new MT4Account(MT4v1.AccountCompany(this.eSr9iuyWm), 
						MT4v1.AccountNumber(this.eSr9iuyWm), 
						MT4v1.AccountLeverage(this.eSr9iuyWm), 
						MT4v1.AccountName(this.eSr9iuyWm), 
						Convert.ToBoolean(MT4v1.IsDemo(this.eSr9iuyWm)));
					this.fireAccountChange(acct);
				} else {
					this.SetConnectionStatus("Not connected on this login? err: ", false);
				}
			} catch (System.Net.Sockets.SocketException) {
				this.SetConnectionStatus("Login error (sock) (", false);

			} catch (System.Runtime.Remoting.RemotingException) {
				this.SetConnectionStatus("Login error (rem) (", false);
				
			} catch (Exception e) {
				
				// Only an exception type named exactly "Clipboard" gets its own message. Every
				// other exception is rethrown to the caller.
				if (e.GetType().Name == "Clipboard") {
				    this.SetConnectionStatus("Please close all inactive MT4 accounts. Another MT4 login may be blocking the clipboard.", false);
				} else {
				    throw e;
				}
			}
		}
	}
}
