namespace GARRATOR.Base.Data
{
    using System;
    using System.ComponentModel;
    using System.Data.Linq.Mapping;

    /// <summary>
    /// Maps one row of the LogItem table, the log the console's database log grid shows. LogTypeID
    /// is the LogItemType row of the entry's kind.
    /// </summary>
    [global::System.Data.Linq.Mapping.TableAttribute(Name="LogItem")]
    public class LogItemEntity : INotifyPropertyChanging, INotifyPropertyChanged
    {

        private static PropertyChangingEventArgs emptyChangingEventArgs = new PropertyChangingEventArgs(String.Empty);

        private int _LogItemID;

        private System.Nullable<int> _LogTypeID;

        private string _Message;

        private System.Nullable<System.DateTime> _CreationDateTime;

        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_LogItemID", DbType="Int NOT NULL IDENTITY", AutoSync=AutoSync.OnInsert, IsPrimaryKey=true, IsDbGenerated=true)]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int LogItemID
        {
            get
            {
                return this._LogItemID;
            }
            set
            {
                if ((this._LogItemID != value))
                {
                    this.SendPropertyChanging();
                    this._LogItemID = value;
                    this.SendPropertyChanged("LogItemID");
                }
            }
        }

        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_LogTypeID", DbType="Int")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.Nullable<int> LogTypeID
        {
            get
            {
                return this._LogTypeID;
            }
            set
            {
                if ((this._LogTypeID != value))
                {
                    this.SendPropertyChanging();
                    this._LogTypeID = value;
                    this.SendPropertyChanged("LogTypeID");
                }
            }
        }

        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_Message", DbType="NVarChar(4000)")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public string Message
        {
            get
            {
                return this._Message;
            }
            set
            {
                if ((this._Message != value))
                {
                    this.SendPropertyChanging();
                    this._Message = value;
                    this.SendPropertyChanged("Message");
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
