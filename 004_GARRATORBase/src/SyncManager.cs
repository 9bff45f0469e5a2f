namespace GARRATOR.Base
{
    using System.ComponentModel;

    /// <summary>
    /// SyncManager allows asynchronal use of MetaTraderApi
    /// </summary>
    public class SyncManager
    {
        private ISynchronizeInvoke _sync;

        private static SyncManager _instance;

        /// <summary>
        /// Init may run only once; a second call throws, so the instance stays bound to the first
        /// sync object.
        /// </summary>
        public static void Init(ISynchronizeInvoke sync)
        {
            if (SyncManager.Instance == null)
            {
                SyncManager.Instance = new SyncManager(sync);
            }
            else
            {
                throw new System.Exception();
            }
        }

        public static SyncManager Instance
        {
            get { return SyncManager._instance; } 
            private set { SyncManager._instance = value; } 
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="sync">Object that can excecute Begin Invoke</param>
        private SyncManager(ISynchronizeInvoke sync)
        {
            _sync = sync;
        }

        /// <summary>
        /// Func for BeginInvoke delegates
        /// </summary>
        /// <param name="del">Delegate to execute</param>
        /// <param name="args">Array of parameters</param>
        public void BeginInvoke(System.Delegate del, params object[] args)
        {
            // Off the owning thread the call is queued and returns at once; on the owning thread
            // it runs before returning, so callers cannot rely on either timing.
            if (_sync.InvokeRequired)
            {
                _sync.BeginInvoke(del, args);
            }
            else
            {
                // Exceptions thrown by the delegate arrive wrapped in a TargetInvocationException.
                del.DynamicInvoke(args);
            }
        }

        /// <summary>
        /// Mimics the Invokerequired wrapper on ISynchronizeInvoke
        /// </summary>
        public bool InvokeRequired
        {
            get
            {
                return _sync.InvokeRequired;
            }
        }
    }
}
