using MetaTraderApi.Internal;

// ReSharper disable InconsistentNaming
// ReSharper disable CheckNamespace
namespace MetaTraderApi
{
    /// <summary>
    /// Indexer view of bar volumes; each index read is one server call.
    /// </summary>
    public class VolumeArray
    {
        readonly ServerMethods MtServer;

        internal VolumeArray(ServerMethods server) { MtServer = server; }

        public double this[int bar] { get { return MtServer.Volume(bar); } }
    }
}
