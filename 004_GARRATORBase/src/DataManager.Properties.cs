/*
 * Exposes DataManager's state and events to callers. Most properties read or write a backing field
 * directly. OpenTrades, OpenPositionCount and SymbolSummary go through the objects held in
 * _ActiveTickets and _SymbolSummaries. AccountCurrency asks _MetaTrader on every read. The private
 * ServerTime setter raises ServerTimeChanged through the sync manager, and only when the time
 * actually changes. Every event uses the same compare-and-swap accessor pattern, so threads that
 * subscribe or unsubscribe at the same time do not overwrite each other's handlers.
 */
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
		/// <summary>
		/// Plain pass-through to _State; setting it raises no notification, unlike ServerTime.
		/// </summary>
		public MT4State State
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _State;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_State = value;
			}
		}

		public bool IsAuthenticated
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return bAuthenticated;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				bAuthenticated = value;
			}
		}

		/// <summary>
		/// The setter swaps the whole _TicketsBySymbol collection object rather than editing its
		/// contents.
		/// </summary>
		public TicketBySymbolListCollection NewSymbolList
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _TicketsBySymbol;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_TicketsBySymbol = value;
			}
		}

		/// <summary>
		/// Has no setter; it returns the Mirror list of _ActiveTickets, while OpenPositionCount
		/// reads Count from _ActiveTickets itself rather than from this list.
		/// </summary>
		public BindingList<Trade> OpenTrades
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _ActiveTickets.Mirror;
			}
		}

		public BindingList<SymbolSummary> SymbolSummary
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _SymbolSummaries.List;
			}
			// Assigns into the List held by _SymbolSummaries, so the wrapper object stays the same
			// and only its list is replaced.
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_SymbolSummaries.List = value;
			}
		}

		public BindingList<OrderCancelsOrder> OCO
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _OCOList;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_OCOList = value;
			}
		}

		/// <summary>
		/// Private; only code inside DataManager can move the server time and so trigger
		/// ServerTimeChanged.
		/// </summary>
		DateTime ServerTime
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return dtServerTime;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				// Skips identical values: if the time is already 10:00:00 and 10:00:00 is assigned
				// again, neither the field nor any handler is touched.
				if (dtServerTime != value)
				{
					dtServerTime = value;
					// The null check covers the case of no subscribers; otherwise the handler and
					// the new time, as its single argument, go to the sync manager's BeginInvoke
					// instead of being invoked directly here.
					if (ServerTimeChanged != null)
					{
						((SyncManager)GetSyncManager()).BeginInvoke(ServerTimeChanged, new object[] { value });
					}
				}
			}
		}

		public int OpenPositionCount
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _ActiveTickets.Count;
			}
		}

		public enAccountCurrency AccountCurrency
		{
			// Has no cached value: each read calls into MetaTrader again and maps the returned
			// code to the enum.
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				string val;
				// The do/while(false) body runs exactly once; its only purpose is to let the null
				// case break out to the NotSet fallback.
				do
				{
					// The cast throws InvalidCastException if the call returns a non-string
					// object, but a null result passes through the cast and is caught below.
					val = (string)_MetaTrader.AccountCurrency();
					if (val == null)
					{
						break;
					}
					// Matching uses ordinal, case-sensitive string equality, so "usd" or an
					// unlisted code such as "CHF" falls through to NotSet.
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
				return _Account;
			}
		}

		public bool IsRunning
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return bRunning;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				bRunning = value;
			}
		}

		public bool IsAuthorisedBroker
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return bAuthorisedBroker;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				bAuthorisedBroker = value;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void SetPolling(string source, bool enabled)
		{
		}

		/// <summary>
		/// Read-only view of bConnected; none of these properties write that field.
		/// </summary>
		private bool MT4Connected
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return bConnected;
			}
		}

		/// <summary>
		/// Delegates are immutable, so each add builds a new combined delegate from a snapshot of
		/// _DataRefreshed. CompareExchange installs it only if the field still holds that snapshot.
		/// If another thread changed the field in the meantime, the returned value differs and the
		/// loop retries with the fresh value.
		/// </summary>
		public event DataRefreshedEventHandler DataRefreshed
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			add
			{
				DataRefreshedEventHandler current, previous, updated;
				current = _DataRefreshed;
				do
				{
					previous = current;
					// When no handler is subscribed yet, previous is null and Combine returns
					// value itself.
					updated = (DataRefreshedEventHandler)Delegate.Combine(previous, value);
					current = Interlocked.CompareExchange<DataRefreshedEventHandler>(ref _DataRefreshed, updated, previous);
				}
				while ((object)current != previous);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			remove
			{
				DataRefreshedEventHandler current, previous, updated;
				current = _DataRefreshed;
				do
				{
					previous = current;
					// Remove drops the last occurrence of value in the invocation list. If value
					// was never added, the result is previous unchanged, and the exchange writes
					// the same reference back.
					updated = (DataRefreshedEventHandler)Delegate.Remove(previous, value);
					current = Interlocked.CompareExchange<DataRefreshedEventHandler>(ref _DataRefreshed, updated, previous);
				}
				while ((object)current != previous);
			}
		}

		/// <summary>
		/// Same lock-free add/remove loop as DataRefreshed, applied to _ClosedTradesLoaded.
		/// </summary>
		public event ClosedTradesLoadedEventHandler ClosedTradesLoaded
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			add
			{
				ClosedTradesLoadedEventHandler current, previous, updated;
				current = _ClosedTradesLoaded;
				do
				{
					previous = current;
					updated = (ClosedTradesLoadedEventHandler)Delegate.Combine(previous, value);
					current = Interlocked.CompareExchange<ClosedTradesLoadedEventHandler>(ref _ClosedTradesLoaded, updated, previous);
				}
				while ((object)current != previous);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			remove
			{
				ClosedTradesLoadedEventHandler current, previous, updated;
				current = _ClosedTradesLoaded;
				do
				{
					previous = current;
					updated = (ClosedTradesLoadedEventHandler)Delegate.Remove(previous, value);
					current = Interlocked.CompareExchange<ClosedTradesLoadedEventHandler>(ref _ClosedTradesLoaded, updated, previous);
				}
				while ((object)current != previous);
			}
		}

		/// <summary>
		/// Same compare-and-swap subscription loop, on _SignalTradeFollowed.
		/// </summary>
		public event SignalTradeFollowedEventHandler SignalTradeFollowed
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			add
			{
				SignalTradeFollowedEventHandler current, previous, updated;
				current = _SignalTradeFollowed;
				do
				{
					previous = current;
					updated = (SignalTradeFollowedEventHandler)Delegate.Combine(previous, value);
					current = Interlocked.CompareExchange<SignalTradeFollowedEventHandler>(ref _SignalTradeFollowed, updated, previous);
				}
				while ((object)current != previous);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			remove
			{
				SignalTradeFollowedEventHandler current, previous, updated;
				current = _SignalTradeFollowed;
				do
				{
					previous = current;
					updated = (SignalTradeFollowedEventHandler)Delegate.Remove(previous, value);
					current = Interlocked.CompareExchange<SignalTradeFollowedEventHandler>(ref _SignalTradeFollowed, updated, previous);
				}
				while ((object)current != previous);
			}
		}

		/// <summary>
		/// Same compare-and-swap subscription loop, on _BalanceChanged.
		/// </summary>
		public event BalanceChangedEventHandler BalanceChanged
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			add
			{
				BalanceChangedEventHandler current, previous, updated;
				current = _BalanceChanged;
				do
				{
					previous = current;
					updated = (BalanceChangedEventHandler)Delegate.Combine(previous, value);
					current = Interlocked.CompareExchange<BalanceChangedEventHandler>(ref _BalanceChanged, updated, previous);
				}
				while ((object)current != previous);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			remove
			{
				BalanceChangedEventHandler current, previous, updated;
				current = _BalanceChanged;
				do
				{
					previous = current;
					updated = (BalanceChangedEventHandler)Delegate.Remove(previous, value);
					current = Interlocked.CompareExchange<BalanceChangedEventHandler>(ref _BalanceChanged, updated, previous);
				}
				while ((object)current != previous);
			}
		}

		/// <summary>
		/// Same compare-and-swap subscription loop, on _ProfitChanged.
		/// </summary>
		public event ProfitChangedEventHandler ProfitChanged
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			add
			{
				ProfitChangedEventHandler current, previous, updated;
				current = _ProfitChanged;
				do
				{
					previous = current;
					updated = (ProfitChangedEventHandler)Delegate.Combine(previous, value);
					current = Interlocked.CompareExchange<ProfitChangedEventHandler>(ref _ProfitChanged, updated, previous);
				}
				while ((object)current != previous);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			remove
			{
				ProfitChangedEventHandler current, previous, updated;
				current = _ProfitChanged;
				do
				{
					previous = current;
					updated = (ProfitChangedEventHandler)Delegate.Remove(previous, value);
					current = Interlocked.CompareExchange<ProfitChangedEventHandler>(ref _ProfitChanged, updated, previous);
				}
				while ((object)current != previous);
			}
		}

		/// <summary>
		/// Same compare-and-swap subscription loop, on _AccountMarginChanged.
		/// </summary>
		public event AccountMarginChangedEventHandler AccountMarginChanged
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			add
			{
				AccountMarginChangedEventHandler current, previous, updated;
				current = _AccountMarginChanged;
				do
				{
					previous = current;
					updated = (AccountMarginChangedEventHandler)Delegate.Combine(previous, value);
					current = Interlocked.CompareExchange<AccountMarginChangedEventHandler>(ref _AccountMarginChanged, updated, previous);
				}
				while ((object)current != previous);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			remove
			{
				AccountMarginChangedEventHandler current, previous, updated;
				current = _AccountMarginChanged;
				do
				{
					previous = current;
					updated = (AccountMarginChangedEventHandler)Delegate.Remove(previous, value);
					current = Interlocked.CompareExchange<AccountMarginChangedEventHandler>(ref _AccountMarginChanged, updated, previous);
				}
				while ((object)current != previous);
			}
		}

		/// <summary>
		/// Same compare-and-swap subscription loop, on _FreeMarginChanged; a retry happens only
		/// when another thread changes this field between the read and the exchange.
		/// </summary>
		public event FreeMarginChangedEventHandler FreeMarginChanged
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			add
			{
				FreeMarginChangedEventHandler current, previous, updated;
				current = _FreeMarginChanged;
				do
				{
					previous = current;
					updated = (FreeMarginChangedEventHandler)Delegate.Combine(previous, value);
					current = Interlocked.CompareExchange<FreeMarginChangedEventHandler>(ref _FreeMarginChanged, updated, previous);
				}
				while ((object)current != previous);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			remove
			{
				FreeMarginChangedEventHandler current, previous, updated;
				current = _FreeMarginChanged;
				do
				{
					previous = current;
					updated = (FreeMarginChangedEventHandler)Delegate.Remove(previous, value);
					current = Interlocked.CompareExchange<FreeMarginChangedEventHandler>(ref _FreeMarginChanged, updated, previous);
				}
				while ((object)current != previous);
			}
		}
	}
}
