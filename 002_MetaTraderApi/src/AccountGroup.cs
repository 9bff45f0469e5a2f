using MetaTraderApi.Internal;

// ReSharper disable InconsistentNaming
// ReSharper disable CheckNamespace
namespace MetaTraderApi
{
    /// <summary>
    /// Group of the account functions; MetaTrader itself exposes them all.
    /// </summary>
    public class AccountGroup
    {
        readonly ServerMethods MtServer;

        internal AccountGroup(ServerMethods mtServer) { MtServer = mtServer; }
    }
}
