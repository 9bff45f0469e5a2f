using System;
using System.Runtime.Serialization;

namespace GARRATOR.Base
{
    public partial class DataManager
    {
        private sealed partial class TradeTicket
        {
            /// <summary>
            /// Throws InvalidCastException if the object is not a Trade, and NullReferenceException
            /// if it is null.
            /// </summary>
            internal static int GetTicket(object trade)
            {
                return ((Trade)trade).Ticket;
            }
        }

        // identifies a trade by its ticket and the account it belongs to
        private sealed class TradeKey
        {
            public int Ticket;
            public int AccountID;
        }

        // describes a broker account
        private sealed class AccountInfo
        {
            public int AccountNumber;
            public string BrokerName;
            public bool IsDemo;
        }

        // describes a broker account to look up
        private sealed class AccountFilter
        {
            public int AccountNumber;
            public string BrokerName;
            public bool IsDemo;
        }

        // matches a trade by its ticket
        private sealed class Finder
        {
            /// <summary>
            /// Must be set before Matches is called; the default of zero matches only ticket zero.
            /// </summary>
            public int ticket;

            /// <summary>
            /// Compares only the ticket, so trades from different accounts with the same ticket
            /// both match.
            /// </summary>
            public bool Matches(Trade t)
            {
                return GetTicket(t) == ticket;
            }

            internal static int GetTicket(object trade)
            {
                return ((Trade)trade).Ticket;
            }
        }
    }

    // binds every serialized type to T, so data written by a different assembly can be read
    public class CustomSerializationBinder<T> : SerializationBinder
    {
        /// <summary>
        /// Both names are ignored, so every type named in the stream resolves to T, including types
        /// of nested members.
        /// </summary>
        public override Type BindToType(string assemblyName, string typeName)
        {
            return typeof(T);
        }
    }
}
