using MetaTraderApi.Internal;

// ReSharper disable InconsistentNaming
// ReSharper disable CheckNamespace
namespace MetaTraderApi
{
    /// <summary>
    /// Group of the maths functions; MetaTrader itself exposes them all.
    /// </summary>
    public class MathGroup
    {
        readonly ServerMethods MtServer;

        internal MathGroup(ServerMethods mtServer) { MtServer = mtServer; }
    }
}
