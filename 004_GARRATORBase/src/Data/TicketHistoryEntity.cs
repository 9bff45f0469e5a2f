/*
 * Maps one row of the TicketHistory table to an object for LINQ to SQL, with one property per
 * column. Each setter compares the incoming value with its backing field and returns early when
 * they are equal. On a real change it raises PropertyChanging, stores the value, and then raises
 * PropertyChanged with the property's name. A DataContext or UI binding can subscribe to these
 * events to learn of edits. The two events keep their subscribers in delegate fields and update
 * them with lock-free compare-and-swap loops, so concurrent subscribe and unsubscribe calls do not
 * lose handlers.
 */
namespace GARRATOR.Base.Data
{
    using System;
    using System.ComponentModel;
    using System.Data;
    using System.Data.Linq;
    using System.Data.Linq.Mapping;
    using System.Diagnostics;
    using System.Linq.Expressions;

    [global::System.Data.Linq.Mapping.TableAttribute(Name="TicketHistory")]
    public partial class TicketHistoryEntity : INotifyPropertyChanging, INotifyPropertyChanged
    {

        /// <summary>
        /// One shared, static argument object with an empty property name is reused for every
        /// PropertyChanging notification. This avoids an allocation per set, but a listener cannot
        /// tell from it which property is about to change.
        /// </summary>
        private static PropertyChangingEventArgs emptyChangingEventArgs = new PropertyChangingEventArgs(String.Empty);

        /// <summary>
        /// Each column attribute names its backing field in Storage, so LINQ to SQL writes that
        /// field directly when it loads a row. Setters are bypassed during loading, and no change
        /// events fire for it.
        /// </summary>
        private int _TicketHistoryID;

        private int _AccountID;

        /// <summary>
        /// Nullable fields match columns that allow NULL, and a null field reads or writes NULL.
        /// The non-nullable fields map to NOT NULL columns instead.
        /// </summary>
        private System.Nullable<int> _TicketNumber;

        private string _Symbol;

        private System.Nullable<double> _OpenPrice;

        private System.Nullable<double> _ClosePrice;

        private System.Nullable<decimal> _Profit;

        private System.Nullable<decimal> _Commission;

        private System.Nullable<System.DateTime> _OpenDateTime;

        private System.Nullable<System.DateTime> _CloseDateTime;

        private System.Nullable<bool> _IsPublished;

        private System.Nullable<System.DateTime> _CreationDateTime;

        private string _Comment;

        private System.Nullable<double> _LotSize;

        private System.Nullable<int> _MagicNumber;

        private System.Nullable<double> _StopLossPrice;

        private System.Nullable<double> _TakeProfitPrice;

        private System.Nullable<int> _Direction;

        private System.Nullable<int> _AccountTransactionID;

        /// <summary>
        /// Holds the combined PropertyChanging subscriber list. It stays null while nobody is
        /// subscribed, and only the event accessors below replace it.
        /// </summary>
        private PropertyChangingEventHandler propertyChangingHandler;

        /// <summary>
        /// Holds the combined PropertyChanged subscriber list, handled the same way as the
        /// PropertyChanging field.
        /// </summary>
        private PropertyChangedEventHandler propertyChangedHandler;

        /// <summary>
        /// The constructor sets nothing, so a new entity starts with 0 in the two int keys and null
        /// in every other field until properties are assigned.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public TicketHistoryEntity()
        {
        }

        /// <summary>
        /// The database generates this identity primary key. AutoSync.OnInsert makes LINQ to SQL
        /// read the new value back after the insert, so a fresh entity reports 0 until changes are
        /// submitted.
        /// </summary>
        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_TicketHistoryID", AutoSync=AutoSync.OnInsert, DbType="Int NOT NULL IDENTITY", IsPrimaryKey=true, IsDbGenerated=true)]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int TicketHistoryID
        {
            get
            {
                return this._TicketHistoryID;
            }
            set
            {
                // Equal assignments return without notifying anyone, so rewriting the current
                // value never marks the entity as changed.
                if ((this._TicketHistoryID != value))
                {
                    // The changing notification goes out before the field is written, so a
                    // listener still sees the old value. Swapping these two steps would hide the
                    // original value from change tracking.
                    this.SendPropertyChanging();
                    this._TicketHistoryID = value;
                    // This literal must match the property name exactly. Renaming the property
                    // without updating the string would leave listeners watching a name that is
                    // never raised.
                    this.SendPropertyChanged("TicketHistoryID");
                }
            }
        }

        /// <summary>
        /// This is a NOT NULL int, so a row inserted without setting it stores 0.
        /// </summary>
        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_AccountID", DbType="Int NOT NULL")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int AccountID
        {
            get
            {
                return this._AccountID;
            }
            set
            {
                if ((this._AccountID != value))
                {
                    this.SendPropertyChanging();
                    this._AccountID = value;
                    this.SendPropertyChanged("AccountID");
                }
            }
        }

        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_TicketNumber", DbType="Int")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.Nullable<int> TicketNumber
        {
            get
            {
                return this._TicketNumber;
            }
            set
            {
                // The lifted != on Nullable<int> treats null as equal only to null. Going from
                // null to 5, or from 5 to null, counts as a change, while null to null does not.
                if ((this._TicketNumber != value))
                {
                    this.SendPropertyChanging();
                    this._TicketNumber = value;
                    this.SendPropertyChanged("TicketNumber");
                }
            }
        }

        /// <summary>
        /// The NVarChar(100) length is not checked here. A longer string is only caught when the
        /// database receives it.
        /// </summary>
        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_Symbol", DbType="NVarChar(100)")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public string Symbol
        {
            get
            {
                return this._Symbol;
            }
            set
            {
                // String != compares contents, so assigning a different string instance with the
                // same characters raises no events.
                if ((this._Symbol != value))
                {
                    this.SendPropertyChanging();
                    this._Symbol = value;
                    this.SendPropertyChanged("Symbol");
                }
            }
        }

        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_OpenPrice", DbType="Float")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.Nullable<double> OpenPrice
        {
            get
            {
                return this._OpenPrice;
            }
            set
            {
                // Double comparison treats NaN as unequal to itself. Assigning NaN while NaN is
                // already stored therefore raises both events on every set.
                if ((this._OpenPrice != value))
                {
                    this.SendPropertyChanging();
                    this._OpenPrice = value;
                    this.SendPropertyChanged("OpenPrice");
                }
            }
        }

        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_ClosePrice", DbType="Float")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.Nullable<double> ClosePrice
        {
            get
            {
                return this._ClosePrice;
            }
            set
            {
                if ((this._ClosePrice != value))
                {
                    this.SendPropertyChanging();
                    this._ClosePrice = value;
                    this.SendPropertyChanged("ClosePrice");
                }
            }
        }

        /// <summary>
        /// The SQL Server money type keeps four decimal places, so a decimal with more digits is
        /// rounded when stored. Reading it back then gives the rounded value, not the one assigned.
        /// </summary>
        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_Profit", DbType="Money")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.Nullable<decimal> Profit
        {
            get
            {
                return this._Profit;
            }
            set
            {
                if ((this._Profit != value))
                {
                    this.SendPropertyChanging();
                    this._Profit = value;
                    this.SendPropertyChanged("Profit");
                }
            }
        }

        /// <summary>
        /// Commission follows the same decimal-to-money mapping as Profit.
        /// </summary>
        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_Commission", DbType="Money")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.Nullable<decimal> Commission
        {
            get
            {
                return this._Commission;
            }
            set
            {
                if ((this._Commission != value))
                {
                    this.SendPropertyChanging();
                    this._Commission = value;
                    this.SendPropertyChanged("Commission");
                }
            }
        }

        /// <summary>
        /// A SQL Server datetime column cannot hold dates before 1753. Assigning DateTime.MinValue
        /// here, rather than null, would fail when saved.
        /// </summary>
        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_OpenDateTime", DbType="DateTime")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.Nullable<System.DateTime> OpenDateTime
        {
            get
            {
                return this._OpenDateTime;
            }
            set
            {
                if ((this._OpenDateTime != value))
                {
                    this.SendPropertyChanging();
                    this._OpenDateTime = value;
                    this.SendPropertyChanged("OpenDateTime");
                }
            }
        }

        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_CloseDateTime", DbType="DateTime")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.Nullable<System.DateTime> CloseDateTime
        {
            get
            {
                return this._CloseDateTime;
            }
            set
            {
                if ((this._CloseDateTime != value))
                {
                    this.SendPropertyChanging();
                    this._CloseDateTime = value;
                    this.SendPropertyChanged("CloseDateTime");
                }
            }
        }

        /// <summary>
        /// The nullable bit column holds three states: true, false, and null for unset.
        /// </summary>
        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_IsPublished", DbType="Bit")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.Nullable<bool> IsPublished
        {
            get
            {
                return this._IsPublished;
            }
            set
            {
                if ((this._IsPublished != value))
                {
                    this.SendPropertyChanging();
                    this._IsPublished = value;
                    this.SendPropertyChanged("IsPublished");
                }
            }
        }

        /// <summary>
        /// Like the other date columns, this value is only stored as assigned. Nothing in this
        /// class fills it in automatically.
        /// </summary>
        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_CreationDateTime", DbType="DateTime")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.Nullable<System.DateTime> CreationDateTime
        {
            get
            {
                return this._CreationDateTime;
            }
            set
            {
                if ((this._CreationDateTime != value))
                {
                    this.SendPropertyChanging();
                    this._CreationDateTime = value;
                    this.SendPropertyChanged("CreationDateTime");
                }
            }
        }

        /// <summary>
        /// Comment shares the 100-character NVarChar limit that applies to Symbol.
        /// </summary>
        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_Comment", DbType="NVarChar(100)")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public string Comment
        {
            get
            {
                return this._Comment;
            }
            set
            {
                if ((this._Comment != value))
                {
                    this.SendPropertyChanging();
                    this._Comment = value;
                    this.SendPropertyChanged("Comment");
                }
            }
        }

        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_LotSize", DbType="Float")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.Nullable<double> LotSize
        {
            get
            {
                return this._LotSize;
            }
            set
            {
                if ((this._LotSize != value))
                {
                    this.SendPropertyChanging();
                    this._LotSize = value;
                    this.SendPropertyChanged("LotSize");
                }
            }
        }

        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_MagicNumber", DbType="Int")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.Nullable<int> MagicNumber
        {
            get
            {
                return this._MagicNumber;
            }
            set
            {
                if ((this._MagicNumber != value))
                {
                    this.SendPropertyChanging();
                    this._MagicNumber = value;
                    this.SendPropertyChanged("MagicNumber");
                }
            }
        }

        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_StopLossPrice", DbType="Float")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.Nullable<double> StopLossPrice
        {
            get
            {
                return this._StopLossPrice;
            }
            set
            {
                if ((this._StopLossPrice != value))
                {
                    this.SendPropertyChanging();
                    this._StopLossPrice = value;
                    this.SendPropertyChanged("StopLossPrice");
                }
            }
        }

        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_TakeProfitPrice", DbType="Float")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.Nullable<double> TakeProfitPrice
        {
            get
            {
                return this._TakeProfitPrice;
            }
            set
            {
                if ((this._TakeProfitPrice != value))
                {
                    this.SendPropertyChanging();
                    this._TakeProfitPrice = value;
                    this.SendPropertyChanged("TakeProfitPrice");
                }
            }
        }

        /// <summary>
        /// A plain nullable int. Any integer or null is accepted, since this class defines no
        /// allowed set of values.
        /// </summary>
        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_Direction", DbType="Int")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.Nullable<int> Direction
        {
            get
            {
                return this._Direction;
            }
            set
            {
                if ((this._Direction != value))
                {
                    this.SendPropertyChanging();
                    this._Direction = value;
                    this.SendPropertyChanged("Direction");
                }
            }
        }

        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_AccountTransactionID", DbType="Int")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.Nullable<int> AccountTransactionID
        {
            get
            {
                return this._AccountTransactionID;
            }
            set
            {
                if ((this._AccountTransactionID != value))
                {
                    this.SendPropertyChanging();
                    this._AccountTransactionID = value;
                    this.SendPropertyChanged("AccountTransactionID");
                }
            }
        }

        /// <summary>
        /// Subscriptions change without a lock. Each attempt reads the current list, builds a new
        /// combined delegate, and tries to publish it with a compare-and-swap.
        /// </summary>
        public event PropertyChangingEventHandler PropertyChanging
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            add
            {
                // This takes the starting snapshot. Each failed retry replaces it with the list
                // another thread installed in the meantime.
                PropertyChangingEventHandler eventHandler = this.propertyChangingHandler;
                PropertyChangingEventHandler eventHandler2;
                do
                {
                    eventHandler2 = eventHandler;
                    // Delegate.Combine returns a new immutable delegate, so the snapshot stays
                    // unchanged if the swap fails. When the list is null, the result is just the
                    // new handler.
                    PropertyChangingEventHandler value2 = ((PropertyChangingEventHandler)(global::System.Delegate.Combine(eventHandler2, value)));
                    // CompareExchange stores value2 only if the field still holds eventHandler2,
                    // and it always returns what the field held before. If thread A and thread B
                    // both read list L, A's swap succeeds, B gets back A's list rather than L, and
                    // B retries on top of A's result.
                    eventHandler = global::System.Threading.Interlocked.CompareExchange(ref this.propertyChangingHandler, value2, eventHandler2);
                }
                while ((eventHandler != eventHandler2));
            }
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            remove
            {
                // Unsubscribing uses the same read, build and swap loop, but with Delegate.Remove.
                PropertyChangingEventHandler eventHandler = this.propertyChangingHandler;
                PropertyChangingEventHandler eventHandler2;
                do
                {
                    eventHandler2 = eventHandler;
                    // Delegate.Remove drops the last matching handler from the list. Removing the
                    // only handler gives null, and removing a handler that was never added gives
                    // back the same list, so the swap succeeds without changing anything.
                    PropertyChangingEventHandler value2 = ((PropertyChangingEventHandler)(global::System.Delegate.Remove(eventHandler2, value)));
                    eventHandler = global::System.Threading.Interlocked.CompareExchange(ref this.propertyChangingHandler, value2, eventHandler2);
                }
                while ((eventHandler != eventHandler2));
            }
        }

        /// <summary>
        /// PropertyChanged uses the same lock-free pattern on its own field, so the two events
        /// never contend with each other.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            add
            {
                PropertyChangedEventHandler eventHandler = this.propertyChangedHandler;
                PropertyChangedEventHandler eventHandler2;
                do
                {
                    eventHandler2 = eventHandler;
                    PropertyChangedEventHandler value2 = ((PropertyChangedEventHandler)(global::System.Delegate.Combine(eventHandler2, value)));
                    // A differing return value means another subscriber changed the list between
                    // the read and the swap, so the loop tries again.
                    eventHandler = global::System.Threading.Interlocked.CompareExchange(ref this.propertyChangedHandler, value2, eventHandler2);
                }
                while ((eventHandler != eventHandler2));
            }
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            remove
            {
                PropertyChangedEventHandler eventHandler = this.propertyChangedHandler;
                PropertyChangedEventHandler eventHandler2;
                do
                {
                    eventHandler2 = eventHandler;
                    PropertyChangedEventHandler value2 = ((PropertyChangedEventHandler)(global::System.Delegate.Remove(eventHandler2, value)));
                    // Unsubscribing from PropertyChanged repeats the remove loop until no other
                    // thread has interfered.
                    eventHandler = global::System.Threading.Interlocked.CompareExchange(ref this.propertyChangedHandler, value2, eventHandler2);
                }
                while ((eventHandler != eventHandler2));
            }
        }

        /// <summary>
        /// Each setter calls this just before assigning its field. Derived classes can override it
        /// to add behavior, and should call the base to keep notifying subscribers.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected virtual void SendPropertyChanging()
        {
            // With no subscribers, nothing is raised, and the setter goes on to store the value.
            if ((this.propertyChangingHandler != null))
            {
                ((PropertyChangingEventHandler)(this.propertyChangingHandler))(this, emptyChangingEventArgs);
            }
        }

        /// <summary>
        /// Each setter calls this after the field holds its new value, passing the property's own
        /// name.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected virtual void SendPropertyChanged(String propertyName)
        {
            if ((this.propertyChangedHandler != null))
            {
                // A new argument object is built per call, carrying the name passed by the setter,
                // such as "Profit". Subscribers therefore know which property changed, unlike with
                // the shared PropertyChanging argument.
                propertyChangedHandler(this, new PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
#pragma warning restore 1591
