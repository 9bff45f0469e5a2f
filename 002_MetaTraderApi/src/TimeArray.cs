using System;
using MetaTraderApi.Internal;

// ReSharper disable InconsistentNaming
// ReSharper disable CheckNamespace
namespace MetaTraderApi
{
    /// <summary>
    /// Indexer view of bar open times; each index read is one server call.
    /// </summary>
    public class TimeArray
    {
        readonly ServerMethods MtServer;

        internal TimeArray(ServerMethods server) { MtServer = server; }

        public DateTime this[int bar] { get { return MtServer.Time(bar); } }
    }
}
