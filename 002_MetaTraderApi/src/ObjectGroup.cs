using MetaTraderApi.Internal;

// ReSharper disable InconsistentNaming
// ReSharper disable CheckNamespace
namespace MetaTraderApi
{
    /// <summary>
    /// Group of the chart object functions; MetaTrader itself exposes them all.
    /// </summary>
    public class ObjectGroup
    {
        readonly ServerMethods MtServer;

        internal ObjectGroup(ServerMethods mtServer) { MtServer = mtServer; }
    }
}
