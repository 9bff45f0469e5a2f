using System;
using System.Collections.Generic;
using System.Threading;

namespace MetaTraderApi.Internal
{
    /// <summary>
    /// One call from a client: the function and its arguments, boxed as int, double, bool or string.
    /// </summary>
    public class Request
    {
        public readonly RequestType Type;
        public readonly object[] Parameters;
        internal object Response;
        internal readonly ManualResetEvent Answered = new ManualResetEvent(false);

        internal Request(RequestType type, object[] parameters)
        {
            Type = type;
            Parameters = parameters;
        }
    }

    /// <summary>
    /// Meeting point, per port, of the clients (through ServerMethods) and the expert (through
    /// Server). There is one request slot: clients take turns, each waiting for its answer.
    /// </summary>
    public class ServerData
    {
        // How long the expert waits for a request before its loop gets control back.
        public static int WaitTimeout = 100;
        // How long a client waits for the expert's answer.
        public static int CallTimeout = 30000;

        private static readonly Dictionary<int, ServerData> Instances = new Dictionary<int, ServerData>();

        private readonly object Sync = new object();
        private readonly object CallLock = new object();
        private Request Pending;

        public volatile int MT4State;
        public volatile int ClientPid;

        public static ServerData get(int port)
        {
            lock (Instances)
            {
                ServerData data;
                if (!Instances.TryGetValue(port, out data))
                    Instances[port] = data = new ServerData();
                return data;
            }
        }

        /// <summary>
        /// The request the expert must answer now (null when none is pending).
        /// </summary>
        public Request Request
        {
            get { lock (Sync) return Pending; }
        }

        /// <summary>
        /// Expert side: true when a request is pending, false after WaitTimeout without one.
        /// </summary>
        public bool waitRequest()
        {
            lock (Sync)
            {
                if (Pending == null)
                    Monitor.Wait(Sync, WaitTimeout);
                return Pending != null;
            }
        }

        /// <summary>
        /// Expert side: answers the pending request and wakes its caller.
        /// </summary>
        public void setResponse(object response)
        {
            Request request;
            lock (Sync)
            {
                request = Pending;
                Pending = null;
            }
            if (request == null)
                return;
            request.Response = response;
            request.Answered.Set();
        }

        /// <summary>
        /// Client side: hands one request to the expert and returns its answer.
        /// </summary>
        public object Call(RequestType type, params object[] parameters)
        {
            lock (CallLock)
            {
                Request request = new Request(type, parameters);
                lock (Sync)
                {
                    Pending = request;
                    Monitor.PulseAll(Sync);
                }
                if (request.Answered.WaitOne(CallTimeout))
                    return request.Response;
                lock (Sync)
                {
                    if (Pending == request)
                        Pending = null;
                }
                throw new TimeoutException("MetaTrader did not answer " + type + " within " + CallTimeout + " ms.");
            }
        }
    }
}
