using System;
using System.Threading;
using System.Windows.Forms;
using GARRATOR.Base.TradeActions;

namespace GARRATOR.Base
{
  /// <summary>
  /// Core component that handles the management of the connection, detecting trade events, calculation risk,
  /// and trade data parsing/conversion 
  /// </summary>
  public class RootManager
  {
    /// <summary>
    /// Built on first access to RootManager, which also starts the worker thread; that thread stays
    /// blocked until Start is called.
    /// </summary>
    public readonly static RootManager Instance = new RootManager();
    private Thread _coreThread;
    /// <summary>
    /// Read by the worker and written by Stop without volatile or a lock; Stop relies on the Set
    /// after it for the worker to see it.
    /// </summary>
    private bool _done;
    private EventWaitHandle _mreStarted;
    private DataManager _Processor=null;
    private TradeActionsManager _TradeActionManager;
    private object _syncRoot = new object();
    /// <summary>
    /// Initializes a new instance of RootManager
    /// </summary>
    RootManager()
    {
      // IsBackground is set before Start, so the worker never keeps the process alive on exit even
      // if Stop is never called.
      _coreThread = new Thread(new ThreadStart(RunLoop));
      _mreStarted = new EventWaitHandle(false, EventResetMode.ManualReset);
      _coreThread.IsBackground = true;
      _TradeActionManager = TradeActionsManager.Instance;
      _coreThread.Start();
    }

    /// <summary>
    /// Gets or sets the data processor
    /// </summary>
    public DataManager DataManager
    {
      get
      {
        return _Processor;
      }
      set
      {
        // Assignment waits while PerformOperation holds the lock, so the processor is never
        // swapped in the middle of a pass.
        lock(_syncRoot)
          _Processor = value;
      }
    }

    /// <summary>
    /// Starts processing
    /// </summary>
    public void Start()
    {
      _mreStarted.Set();
    }

    /// <summary>
    /// Temporarily pauses this component
    /// </summary>
    public void Pause()
    {
      _mreStarted.Reset();
    }

    /// <summary>
    /// Stops processing and cleans up
    /// </summary>
    public void Stop()
    {
      if (_coreThread != null)
      {
        // The flag is set first, then the worker is woken if it is paused so it can reach the loop
        // check and exit; without this Join would block for ever.
        _done = true;
        _mreStarted.Set();
        _coreThread.Join();
        _coreThread = null;
      }
    }

    /// <summary>
    /// Spins without delay while the event is set; pacing depends entirely on how long Process and
    /// ProcessPendingActions take.
    /// </summary>
    private void RunLoop()
    {
      while (!_done)
      {
        _mreStarted.WaitOne();
        try
        {
          PerformOperation();
        }
        catch (Exception e)
        {
          // Errors are logged and the loop keeps going, so one failing pass does not end the
          // thread.
          Log.Instance.LogError(e, "", "");
        }
      }

    }

    private void PerformOperation()
    {
      lock (_syncRoot)
      {
        // Reading through the property again inside the lock is consistent because the setter
        // takes the same lock.
        if (DataManager != null)
        {
          DataManager.Process();
          // Trade actions run only after account data has been processed in the same pass.
          _TradeActionManager.ProcessPendingActions();
        }
        else
          Pause();
      }      
    }
  }
}
