using MetaTraderApi.Internal;

// ReSharper disable InconsistentNaming
// ReSharper disable CheckNamespace
namespace MetaTraderApi
{
    /// <summary>
    /// Group of the time and date functions; MetaTrader itself exposes them all.
    /// </summary>
    public class TimeDateGroup
    {
        readonly ServerMethods MtServer;

        internal TimeDateGroup(ServerMethods mtServer) { MtServer = mtServer; }
    }
}
