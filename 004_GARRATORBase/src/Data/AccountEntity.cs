namespace GARRATOR.Base.Data
{
    using System;
    using System.ComponentModel;
    using System.Data.Linq.Mapping;

    /// <summary>
    /// Maps one row of the Account table, the register of trading accounts this program has
    /// connected to. ID is the local key the history rows carry as AccountID; AccountID holds the
    /// terminal's account number where DataManager looks accounts up by it.
    /// </summary>
    [global::System.Data.Linq.Mapping.TableAttribute(Name="Account")]
    public class AccountEntity : INotifyPropertyChanging, INotifyPropertyChanged
    {

        private static PropertyChangingEventArgs emptyChangingEventArgs = new PropertyChangingEventArgs(String.Empty);

        private int _ID;

        private System.Nullable<int> _AccountID;

        private System.Nullable<int> _AccountNumber;

        private string _BrokerName;

        private System.Nullable<bool> _IsDemo;

        private System.Nullable<System.DateTime> _CreationDateTime;

        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_ID", DbType="Int NOT NULL IDENTITY", AutoSync=AutoSync.OnInsert, IsPrimaryKey=true, IsDbGenerated=true)]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int ID
        {
            get
            {
                return this._ID;
            }
            set
            {
                if ((this._ID != value))
                {
                    this.SendPropertyChanging();
                    this._ID = value;
                    this.SendPropertyChanged("ID");
                }
            }
        }

        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_AccountID", DbType="Int")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.Nullable<int> AccountID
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

        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_AccountNumber", DbType="Int")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.Nullable<int> AccountNumber
        {
            get
            {
                return this._AccountNumber;
            }
            set
            {
                if ((this._AccountNumber != value))
                {
                    this.SendPropertyChanging();
                    this._AccountNumber = value;
                    this.SendPropertyChanged("AccountNumber");
                }
            }
        }

        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_BrokerName", DbType="NVarChar(100)")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public string BrokerName
        {
            get
            {
                return this._BrokerName;
            }
            set
            {
                if ((this._BrokerName != value))
                {
                    this.SendPropertyChanging();
                    this._BrokerName = value;
                    this.SendPropertyChanged("BrokerName");
                }
            }
        }

        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_IsDemo", DbType="Bit")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.Nullable<bool> IsDemo
        {
            get
            {
                return this._IsDemo;
            }
            set
            {
                if ((this._IsDemo != value))
                {
                    this.SendPropertyChanging();
                    this._IsDemo = value;
                    this.SendPropertyChanged("IsDemo");
                }
            }
        }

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

        public event PropertyChangingEventHandler PropertyChanging;

        public event PropertyChangedEventHandler PropertyChanged;

        protected virtual void SendPropertyChanging()
        {
            if ((this.PropertyChanging != null))
            {
                this.PropertyChanging(this, emptyChangingEventArgs);
            }
        }

        protected virtual void SendPropertyChanged(String propertyName)
        {
            if ((this.PropertyChanged != null))
            {
                this.PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
