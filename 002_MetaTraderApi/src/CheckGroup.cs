/*
 * Exposes terminal status and error queries. Each method forwards to the same-named call on the
 * ServerMethods instance given at construction and returns that call's result unchanged. The group
 * holds no other state, converts nothing, and takes no arguments apart from the error code.
 */
using MetaTraderApi.Internal;

// ReSharper disable InconsistentNaming
// ReSharper disable CheckNamespace
namespace MetaTraderApi
{
    public class CheckGroup
    {
        readonly ServerMethods MtServer;

        /// <summary>
        /// Internal, so only code in this assembly can build the group around its server reference.
        /// </summary>
        internal CheckGroup(ServerMethods mtServer) { MtServer = mtServer; }

        public string GetLastErrorDescription()
        {
            return MtServer.GetLastErrorDescription();
        }

        /// <summary>
        /// Takes any int code and forwards it without a range check.
        /// </summary>
        public string ErrorDescription(int error_code)
        {
            return MtServer.ErrorDescription(error_code);
        }

        public int GetLastError()
        {
            return MtServer.GetLastError();
        }

        public bool IsConnected()
        {
            return MtServer.IsConnected();
        }

        public bool IsDemo()
        {
            return MtServer.IsDemo();
        }

        public bool IsDllsAllowed()
        {
            return MtServer.IsDllsAllowed();
        }

        public bool IsExpertEnabled()
        {
            return MtServer.IsExpertEnabled();
        }

        public bool IsLibrariesAllowed()
        {
            return MtServer.IsLibrariesAllowed();
        }

        public bool IsOptimization()
        {
            return MtServer.IsOptimization();
        }

        public bool IsStopped()
        {
            return MtServer.IsStopped();
        }

        public bool IsTesting()
        {
            return MtServer.IsTesting();
        }

        public bool IsTradeAllowed()
        {
            return MtServer.IsTradeAllowed();
        }

        public bool IsTradeContextBusy()
        {
            return MtServer.IsTradeContextBusy();
        }

        public bool IsVisualMode()
        {
            return MtServer.IsVisualMode();
        }

        /// <summary>
        /// The reason comes back as a raw int, and no enum wraps it here.
        /// </summary>
        public int UninitializeReason()
        {
            return MtServer.UninitializeReason();
        }
    }
}
