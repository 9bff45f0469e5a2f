/*
 * Runs one background polling loop per port in a fixed range, each owning an MT4Gateway that it
 * connects while its state is None and updates otherwise, about every 100 ms. Each pass first
 * takes a named global mutex for its port, then, under a lock on the shared gateway list, adds or
 * removes its own gateway by state, drops entries whose state is EaNotConnected, and adds a
 * gateway built with port -1 for each running "terminal" process whose directory matches no listed
 * TerminalPath. Each pass then queues a commit of the list to its mirror, which Gateways exposes.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using MetaTraderApi;
using System.Diagnostics;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;

namespace GARRATOR.Base
{
    public class MtConnectionManager
    {
        public static readonly int MinPort = 55555;
        public static readonly int MaxPort = 55560;

        private MirroredBindingList<MT4Gateway> _gateways;
        private Thread[] _threads;

        /// <summary>
        /// Instance stays null until this runs, and repeat calls keep the first instance.
        /// </summary>
        public static void Init()
        {
            if (Instance == null)
                Instance = new MtConnectionManager();
        }

        public static MtConnectionManager Instance { get; private set; }

        private MtConnectionManager()
        {
            _gateways = new MirroredBindingList<MT4Gateway>();
            // Both bounds are inclusive, so 55560 - 55555 + 1 gives six ports and six threads.
            _threads = new Thread[MaxPort - MinPort + 1];

            MT4Gateway gw;
            for (int i = 0; i < _threads.Length; i++)
            {
                _threads[i] = new Thread(_run);
                _threads[i].Name = string.Format("ConnectionManager #{0}", i + MinPort);
                _threads[i].Priority = ThreadPriority.BelowNormal;
                // Background threads end with the process, since their loops never exit.
                _threads[i].IsBackground = true;
                gw = new MT4Gateway(i + MinPort);
                _threads[i].Start(gw);
            }
        }

        public BindingList<MT4Gateway> Gateways
        {
            get { return _gateways.Mirror; }
        }

        private void _run(object info)
        {
            MT4Gateway gw = (MT4Gateway)info;
            // The Global prefix and port suffix let other processes using the same name share this
            // per-port lock.
            Mutex mt = new Mutex(false, string.Format("Global\\EA_Mutex_{0}", gw.Port));

            while (true)
            {
                try
                {
                    // An AbandonedMutexException still grants ownership, so the pass continues
                    // holding the mutex.
                    mt.WaitOne();
                }
                catch (AbandonedMutexException)
                { }

                if (gw.State == MT4State.None)
                    gw.Connect();
                else
                    gw.Update();

                bool isLocked = false;

                try
                {
                    // The ref flag lets the finally block exit only if the lock was taken.
                    Monitor.Enter(_gateways, ref isLocked);

                    // adding / removing EAs
                    if (gw.State == MT4State.None && _gateways.Contains(gw))
                        _gateways.Remove(gw);
                    else if (gw.State != MT4State.None && !_gateways.Contains(gw))
                        _gateways.Add(gw);

                    // Walking backwards keeps RemoveAt from shifting entries not yet checked.
                    for (int i = _gateways.Count - 1; i >= 0; i--)
                    {
                        if (_gateways[i].State == MT4State.EaNotConnected)
                            _gateways.RemoveAt(i);
                    }

                    // scan for terminals
                    try
                    {
                        Process[] processes = Process.GetProcessesByName("terminal");
                        string tpPath;
                        foreach (var item in processes)
                        {
                            // Reading MainModule can throw Win32Exception, which ends the scan for
                            // this pass.
                            tpPath = Path.GetDirectoryName(item.MainModule.FileName);
                            if (!_gateways.Any(tp => tp.TerminalPath == tpPath))
                            {
                                _gateways.Add(new MT4Gateway(-1));
                                continue;
                            }
                        }
                    }
                    catch (Win32Exception)
                    { }
                }
                finally
                {
                    if (isLocked)
                        Monitor.Exit(_gateways);
                }

                try
                {
                    // Queued outside the lock; any failure to queue is ignored.
                    SyncManager.Instance.BeginInvoke(new Action(_gateways.CommitMirrorChanges));
                }
                catch
                { }

                mt.ReleaseMutex();

                Thread.Sleep(100);
            }
        }
    }
}
