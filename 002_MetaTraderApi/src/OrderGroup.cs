using MetaTraderApi.Internal;

// ReSharper disable InconsistentNaming
// ReSharper disable CheckNamespace
namespace MetaTraderApi
{
    /// <summary>
    /// Group of the order functions; MetaTrader itself exposes them all.
    /// </summary>
    public class OrderGroup
    {
        readonly ServerMethods MtServer;

        internal OrderGroup(ServerMethods mtServer) { MtServer = mtServer; }
    }
}
