/*
 * Forwards terminal queries: Company, Name and Path each return the string from the matching
 * Terminal* call on the ServerMethods instance passed to the internal constructor.
 */
using MetaTraderApi.Internal;

// ReSharper disable InconsistentNaming
// ReSharper disable CheckNamespace
namespace MetaTraderApi
{
    public class TerminalGroup
    {
        readonly ServerMethods MtServer;

        internal TerminalGroup(ServerMethods mtServer) { MtServer = mtServer; }

        public string Company()
        {
            return MtServer.TerminalCompany();
        }

        public string Name()
        {
            return MtServer.TerminalName();
        }

        public string Path()
        {
            return MtServer.TerminalPath();
        }
    }
}
