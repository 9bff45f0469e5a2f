using MetaTraderApi.Internal;

// ReSharper disable InconsistentNaming
// ReSharper disable CheckNamespace
namespace MetaTraderApi
{
    /// <summary>
    /// Group of the common functions; MetaTrader itself exposes them all.
    /// </summary>
    public class CommonGroup
    {
        readonly ServerMethods MtServer;

        internal CommonGroup(ServerMethods mtServer) { MtServer = mtServer; }
    }
}
