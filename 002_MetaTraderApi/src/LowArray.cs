/*
 * Gives indexed access to low prices: each read of this[bar] calls ServerMethods.Low(bar), with
 * nothing cached or range-checked.
 */
using MetaTraderApi.Internal;

// ReSharper disable InconsistentNaming
// ReSharper disable CheckNamespace
namespace MetaTraderApi
{
    public class LowArray
    {
        readonly ServerMethods MtServer;

        internal LowArray(ServerMethods server) { MtServer = server; }

        public double this[int bar] { get { return MtServer.Low(bar); } }
    }
}
