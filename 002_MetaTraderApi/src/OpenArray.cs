using MetaTraderApi.Internal;

// ReSharper disable InconsistentNaming
// ReSharper disable CheckNamespace
namespace MetaTraderApi
{
    /// <summary>
    /// Indexer view of bar opening prices; each index read is one server call.
    /// </summary>
    public class OpenArray
    {
        readonly ServerMethods MtServer;

        internal OpenArray(ServerMethods server) { MtServer = server; }

        public double this[int bar] { get { return MtServer.Open(bar); } }
    }
}
