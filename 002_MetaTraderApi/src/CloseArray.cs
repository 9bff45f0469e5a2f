/*
 * Exposes a read-only indexer that passes each bar index to the server's Close method, using the
 * server given at construction.
 */
using MetaTraderApi.Internal;

namespace MetaTraderApi
{
    public class CloseArray
    {

        // private fields

        readonly ServerMethods MtServer;

        internal CloseArray(ServerMethods server)
        {
            this.MtServer = server;
        }

        public double this[int bar]
        {
            // only allow reading
            get
            {
                // Nothing is cached, so every read calls the server again.
                return this.MtServer.Close(bar);
            }
        }
    }
}
