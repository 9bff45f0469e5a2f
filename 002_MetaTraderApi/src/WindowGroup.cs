using MetaTraderApi.Internal;

// ReSharper disable InconsistentNaming
// ReSharper disable CheckNamespace
namespace MetaTraderApi
{
    /// <summary>
    /// Group of the chart window functions; MetaTrader itself exposes them all.
    /// </summary>
    public class WindowGroup
    {
        readonly ServerMethods MtServer;

        internal WindowGroup(ServerMethods mtServer) { MtServer = mtServer; }
    }
}
