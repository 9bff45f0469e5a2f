namespace GARRATOR.Base.Data
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Data.Linq.Mapping;

    /// <summary>
    /// Maps one row of the Ticket table (DataManager.InsertTicket): an order of an account with the
    /// broker's symbol and the currency pair the program reads it as.
    /// </summary>
    [Table(Name = "Ticket")]
    public class TicketEntity : INotifyPropertyChanging, INotifyPropertyChanged
    {
        private static PropertyChangingEventArgs emptyChangingEventArgs = new PropertyChangingEventArgs(String.Empty);

        private int _TicketID;
        [Column(Storage = "_TicketID", DbType = "Int NOT NULL IDENTITY", AutoSync = AutoSync.OnInsert, IsPrimaryKey = true, IsDbGenerated = true)]
        public int TicketID { get { return this._TicketID; } set { this.SetColumn(ref this._TicketID, value, "TicketID"); } }

        private int? _AccountID;
        [Column(Storage = "_AccountID", DbType = "Int")]
        public int? AccountID { get { return this._AccountID; } set { this.SetColumn(ref this._AccountID, value, "AccountID"); } }

        private int? _Ticket;
        [Column(Storage = "_Ticket", DbType = "Int")]
        public int? Ticket { get { return this._Ticket; } set { this.SetColumn(ref this._Ticket, value, "Ticket"); } }

        private int? _MagicNumber;
        [Column(Storage = "_MagicNumber", DbType = "Int")]
        public int? MagicNumber { get { return this._MagicNumber; } set { this.SetColumn(ref this._MagicNumber, value, "MagicNumber"); } }

        private string _BrokerSymbol;
        [Column(Storage = "_BrokerSymbol", DbType = "NVarChar(100)")]
        public string BrokerSymbol { get { return this._BrokerSymbol; } set { this.SetColumn(ref this._BrokerSymbol, value, "BrokerSymbol"); } }

        private string _SystemSymbol;
        [Column(Storage = "_SystemSymbol", DbType = "NVarChar(10)")]
        public string SystemSymbol { get { return this._SystemSymbol; } set { this.SetColumn(ref this._SystemSymbol, value, "SystemSymbol"); } }

        private string _SystemQuote;
        [Column(Storage = "_SystemQuote", DbType = "NVarChar(10)")]
        public string SystemQuote { get { return this._SystemQuote; } set { this.SetColumn(ref this._SystemQuote, value, "SystemQuote"); } }

        private bool? _IsCrossCurrency;
        [Column(Storage = "_IsCrossCurrency", DbType = "Bit")]
        public bool? IsCrossCurrency { get { return this._IsCrossCurrency; } set { this.SetColumn(ref this._IsCrossCurrency, value, "IsCrossCurrency"); } }

        public event PropertyChangingEventHandler PropertyChanging;

        public event PropertyChangedEventHandler PropertyChanged;

        private void SetColumn<T>(ref T field, T value, string propertyName)
        {
            if (EqualityComparer<T>.Default.Equals(field, value))
                return;
            if (this.PropertyChanging != null)
                this.PropertyChanging(this, emptyChangingEventArgs);
            field = value;
            if (this.PropertyChanged != null)
                this.PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
