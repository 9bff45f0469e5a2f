using System;

namespace GARRATOR.Base
{
	using System.Collections.Generic;
	using System.ComponentModel;
	using System.Runtime.CompilerServices;
	using System.Threading;

	using global::MetaTraderApi;

	using GARRATOR.APIClient;

	public partial class DataManager
	{
		public MT4State State
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return e0vNxm3Qd;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				e0vNxm3Qd = value;
			}
		}

		public bool IsAuthenticated
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return eqbiW9mor;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				eqbiW9mor = value;
			}
		}

		public TicketBySymbolListCollection NewSymbolList
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return exuwkiEi4;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				exuwkiEi4 = value;
			}
		}

		/// <summary>
		/// Exposes the mirror list of the open-trade store rather than the store itself;
		/// OpenPositionCount reads the store's own count, which may differ from this list.
		/// </summary>
		public BindingList<Trade> OpenTrades
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return eqsZwK7WV.Mirror;
			}
		}

		/// <summary>
		/// Reads and writes pass through to the summary holder's list, so assigning replaces the
		/// list the holder keeps.
		/// </summary>
		public BindingList<SymbolSummary> SymbolSummary
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return eaNv2E4Qo.List;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				eaNv2E4Qo.List = value;
			}
		}

		public BindingList<OrderCancelsOrder> OCO
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return eELj15KPi;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				eELj15KPi = value;
			}
		}

		/// <summary>
		/// The trade server's clock; setting it raises the time-changed notification.
		/// </summary>
		DateTime ServerTime
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return ef7l81EeU;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				// Listeners are only notified when the clock actually changes, so setting the same
				// time repeatedly raises nothing.
				if (ef7l81EeU != value)
				{
					ef7l81EeU = value;
					// With no subscriber nothing is queued.
					if (esYhtgakBe != null)
					{
						((SyncManager)GetSyncManager()).BeginInvoke(esYhtgakBe, new object[] { value });
					}
				}
			}
		}

		public int OpenPositionCount
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return eqsZwK7WV.Count;
			}
		}

		/// <summary>
		/// Maps the terminal's currency code to the enum; a null or any code other than AUD, USD,
		/// GBP, EUR or JPY yields NotSet. The code is fetched again on every read.
		/// </summary>
		public enAccountCurrency AccountCurrency
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				string val;
				// The single-pass loop exists only so that break can skip straight to the NotSet
				// fallback.
				do
				{
					val = (string)eSr9iuyWm.GetAccountCurrency();
					// A null code falls through to NotSet.
					if (val == null)
					{
						break;
					}
					// Comparison is ordinal and case-sensitive, so "usd" maps to NotSet.
					if (val == "AUD")
					{
						return enAccountCurrency.AUD;
					}
					else if (val == "USD")
					{
						return enAccountCurrency.USD;
					}
					else if (val == "GBP")
					{
						return enAccountCurrency.GBP;
					}
					else if (val == "EUR")
					{
						return enAccountCurrency.EUR;
					}
					else if (val == "JPY")
					{
						return enAccountCurrency.JPY;
					}
				} while (false);
				return enAccountCurrency.NotSet;
			}
		}

		public MetaTraderAccount Account
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return ergF9KsUp;
			}
		}

		public bool IsRunning
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return eLeHF6fgI;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				eLeHF6fgI = value;
			}
		}

		public bool IsAuthorisedBroker
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return e8Rb9MBDb;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				e8Rb9MBDb = value;
			}
		}

		/// <summary>
		/// Has an empty body, so calling it changes no polling state.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void SetPolling(string source, bool enabled)
		{
		}

		private bool MT4Connected
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return eu9EDkYtc;
			}
		}

		/// <summary>
		/// Subscription uses a lock-free compare-and-swap loop: read the current delegate, build
		/// the combined one, and publish it only if no other thread changed the field meanwhile;
		/// otherwise retry with the value that won. This keeps concurrent add and remove calls from
		/// losing each other's handlers. The same pattern repeats for every event below.
		/// </summary>
		public event DataRefreshedEventHandler DataRefreshed
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			add
			{
				DataRefreshedEventHandler current, previous, updated;
				current = erExbBn4G;
				do
				{
					previous = current;
					updated = (DataRefreshedEventHandler)Delegate.Combine(previous, value);
					// CompareExchange returns the field's value before the swap; if it is not the
					// delegate we combined from, another thread got in first and the loop runs
					// again.
					current = Interlocked.CompareExchange<DataRefreshedEventHandler>(ref erExbBn4G, updated, previous);
				}
				while ((object)current != previous);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			remove
			{
				DataRefreshedEventHandler current, previous, updated;
				current = erExbBn4G;
				do
				{
					previous = current;
					// Removing a handler that was never added leaves the delegate unchanged, so
					// the exchange succeeds and the loop ends after one pass.
					updated = (DataRefreshedEventHandler)Delegate.Remove(previous, value);
					current = Interlocked.CompareExchange<DataRefreshedEventHandler>(ref erExbBn4G, updated, previous);
				}
				while ((object)current != previous);
			}
		}

		public event ClosedTradesLoadedEventHandler ClosedTradesLoaded
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			add
			{
				ClosedTradesLoadedEventHandler current, previous, updated;
				current = edCWP9Nyt;
				do
				{
					previous = current;
					updated = (ClosedTradesLoadedEventHandler)Delegate.Combine(previous, value);
					current = Interlocked.CompareExchange<ClosedTradesLoadedEventHandler>(ref edCWP9Nyt, updated, previous);
				}
				while ((object)current != previous);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			remove
			{
				ClosedTradesLoadedEventHandler current, previous, updated;
				current = edCWP9Nyt;
				do
				{
					previous = current;
					updated = (ClosedTradesLoadedEventHandler)Delegate.Remove(previous, value);
					current = Interlocked.CompareExchange<ClosedTradesLoadedEventHandler>(ref edCWP9Nyt, updated, previous);
				}
				while ((object)current != previous);
			}
		}

		public event SignalTradeFollowedEventHandler SignalTradeFollowed
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			add
			{
				SignalTradeFollowedEventHandler current, previous, updated;
				current = ewBSLBey4;
				do
				{
					previous = current;
					updated = (SignalTradeFollowedEventHandler)Delegate.Combine(previous, value);
					current = Interlocked.CompareExchange<SignalTradeFollowedEventHandler>(ref ewBSLBey4, updated, previous);
				}
				while ((object)current != previous);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			remove
			{
				SignalTradeFollowedEventHandler current, previous, updated;
				current = ewBSLBey4;
				do
				{
					previous = current;
					updated = (SignalTradeFollowedEventHandler)Delegate.Remove(previous, value);
					current = Interlocked.CompareExchange<SignalTradeFollowedEventHandler>(ref ewBSLBey4, updated, previous);
				}
				while ((object)current != previous);
			}
		}

		public event BalanceChangedEventHandler BalanceChanged
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			add
			{
				BalanceChangedEventHandler current, previous, updated;
				current = e1nuRimW1;
				do
				{
					previous = current;
					updated = (BalanceChangedEventHandler)Delegate.Combine(previous, value);
					current = Interlocked.CompareExchange<BalanceChangedEventHandler>(ref e1nuRimW1, updated, previous);
				}
				while ((object)current != previous);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			remove
			{
				BalanceChangedEventHandler current, previous, updated;
				current = e1nuRimW1;
				do
				{
					previous = current;
					updated = (BalanceChangedEventHandler)Delegate.Remove(previous, value);
					current = Interlocked.CompareExchange<BalanceChangedEventHandler>(ref e1nuRimW1, updated, previous);
				}
				while ((object)current != previous);
			}
		}

		public event ProfitChangedEventHandler ProfitChanged
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			add
			{
				ProfitChangedEventHandler current, previous, updated;
				current = eshLGBah6;
				do
				{
					previous = current;
					updated = (ProfitChangedEventHandler)Delegate.Combine(previous, value);
					current = Interlocked.CompareExchange<ProfitChangedEventHandler>(ref eshLGBah6, updated, previous);
				}
				while ((object)current != previous);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			remove
			{
				ProfitChangedEventHandler current, previous, updated;
				current = eshLGBah6;
				do
				{
					previous = current;
					updated = (ProfitChangedEventHandler)Delegate.Remove(previous, value);
					current = Interlocked.CompareExchange<ProfitChangedEventHandler>(ref eshLGBah6, updated, previous);
				}
				while ((object)current != previous);
			}
		}

		public event AccountMarginChangedEventHandler AccountMarginChanged
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			add
			{
				AccountMarginChangedEventHandler current, previous, updated;
				current = eV5pibgsH;
				do
				{
					previous = current;
					updated = (AccountMarginChangedEventHandler)Delegate.Combine(previous, value);
					current = Interlocked.CompareExchange<AccountMarginChangedEventHandler>(ref eV5pibgsH, updated, previous);
				}
				while ((object)current != previous);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			remove
			{
				AccountMarginChangedEventHandler current, previous, updated;
				current = eV5pibgsH;
				do
				{
					previous = current;
					updated = (AccountMarginChangedEventHandler)Delegate.Remove(previous, value);
					current = Interlocked.CompareExchange<AccountMarginChangedEventHandler>(ref eV5pibgsH, updated, previous);
				}
				while ((object)current != previous);
			}
		}

		public event FreeMarginChangedEventHandler FreeMarginChanged
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			add
			{
				FreeMarginChangedEventHandler current, previous, updated;
				current = eS1zeMpfR;
				do
				{
					previous = current;
					updated = (FreeMarginChangedEventHandler)Delegate.Combine(previous, value);
					current = Interlocked.CompareExchange<FreeMarginChangedEventHandler>(ref eS1zeMpfR, updated, previous);
				}
				while ((object)current != previous);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			remove
			{
				FreeMarginChangedEventHandler current, previous, updated;
				current = eS1zeMpfR;
				do
				{
					previous = current;
					updated = (FreeMarginChangedEventHandler)Delegate.Remove(previous, value);
					current = Interlocked.CompareExchange<FreeMarginChangedEventHandler>(ref eS1zeMpfR, updated, previous);
				}
				while ((object)current != previous);
			}
		}
	}
}
