using MetaTraderApi.Internal;

// ReSharper disable InconsistentNaming
// ReSharper disable CheckNamespace
namespace MetaTraderApi
{
    /// <summary>
    /// Indexer view of bar highs; each index read is one server call.
    /// </summary>
    public class HighArray
    {
        readonly ServerMethods MtServer;

        internal HighArray(ServerMethods server) { MtServer = server; }

        public double this[int bar] { get { return MtServer.High(bar); } }
    }
}
