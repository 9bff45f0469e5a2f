namespace GARRATOR.Base.Data
{
    using System;
    using System.ComponentModel;
    using System.Data.Linq.Mapping;

    /// <summary>
    /// Maps one row of the LogItemType table, the kinds of log entry LogItem.LogTypeID names.
    /// </summary>
    [global::System.Data.Linq.Mapping.TableAttribute(Name="LogItemType")]
    public class LogItemTypeEntity : INotifyPropertyChanging, INotifyPropertyChanged
    {

        private static PropertyChangingEventArgs emptyChangingEventArgs = new PropertyChangingEventArgs(String.Empty);

        private int _LogItemTypeID;

        [global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_LogItemTypeID", DbType="Int NOT NULL", IsPrimaryKey=true)]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int LogItemTypeID
        {
            get
            {
                return this._LogItemTypeID;
            }
            set
            {
                if ((this._LogItemTypeID != value))
                {
                    this.SendPropertyChanging();
                    this._LogItemTypeID = value;
                    this.SendPropertyChanged("LogItemTypeID");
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
