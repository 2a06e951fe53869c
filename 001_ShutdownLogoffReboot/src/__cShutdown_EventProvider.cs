/*
 * Connects .NET handlers for the Processes and Error events to a COM connection point. Each add
 * call creates a new __cShutdown_SinkHelper, advises it on the connection point that Init finds on
 * first use, and keeps it in a list. Each remove call unadvises the first helper holding an equal
 * delegate by its cookie. When that was the last helper, remove releases the connection point, so
 * a later add runs Init again. All add and remove calls lock on the instance, so the list and the
 * connection point change under one lock.
 */
namespace Shutdown_Logoff_Reboot
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Threading;

    internal sealed partial class __cShutdown_EventProvider : __cShutdown_Event, IDisposable
    {
        private UCOMIConnectionPointContainer m_ConnectionPointContainer;
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null until the first add, and again after the last helper is removed; add tests it for
        /// null to decide whether Init must run.
        /// </summary>
        private UCOMIConnectionPoint m_ConnectionPoint;

        private void Init()
        {
            // The connection point is keyed by the GUID of the __cShutdown event interface, the
            // interface that SinkHelper implements.
            Guid riid = typeof(__cShutdown).GUID;
            this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out this.m_ConnectionPoint);
            this.m_aEventSinkHelpers = new ArrayList();
        }

        public void add_Processes(__cShutdown_ProcessesEventHandler handler)
        {
            __cShutdown_SinkHelper sinkHelper;
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new __cShutdown_SinkHelper();
                // Advise returns the cookie that remove later passes to Unadvise; the helper's
                // delegate is still null at this point, and SinkHelper ignores calls while it is.
                this.m_ConnectionPoint.Advise(sinkHelper, out sinkHelper.m_dwCookie);
                sinkHelper.m_ProcessesDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        public void remove_Processes(__cShutdown_ProcessesEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                // The null-conditional gives zero before the first add, so the loop body never
                // runs.
                int count = this.m_aEventSinkHelpers?.Count ?? 0;
                for (int i = 0; i < count; i++)
                {
                    __cShutdown_SinkHelper helper = (__cShutdown_SinkHelper)this.m_aEventSinkHelpers[i];
                    if ((helper.m_ProcessesDelegate != null) && helper.m_ProcessesDelegate.Equals(handler))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(i);
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        // count was read before RemoveAt, so 1 means the list is now empty. For
                        // example, one Processes and one Error handler give count 2: the first
                        // remove leaves one helper, and the second remove releases the connection
                        // point.
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            // A remove that runs after this finds no list and does nothing.
                            this.m_aEventSinkHelpers = null;
                        }
                        // Stops after the first match, so a handler added twice loses only one
                        // subscription, and the loop never indexes past the shortened list.
                        break;
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        public void add_Error(__cShutdown_ErrorEventHandler handler)
        {
            __cShutdown_SinkHelper sinkHelper;
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new __cShutdown_SinkHelper();
                this.m_ConnectionPoint.Advise(sinkHelper, out sinkHelper.m_dwCookie);
                sinkHelper.m_ErrorDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        public void remove_Error(__cShutdown_ErrorEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                // Same matching and release rules as remove_Processes, but compares the Error
                // delegate.
                int count = this.m_aEventSinkHelpers?.Count ?? 0;
                for (int i = 0; i < count; i++)
                {
                    __cShutdown_SinkHelper helper = (__cShutdown_SinkHelper)this.m_aEventSinkHelpers[i];
                    if ((helper.m_ErrorDelegate != null) && helper.m_ErrorDelegate.Equals(handler))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(i);
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        public __cShutdown_EventProvider(object connectionPointContainer)
        {
            // The cast throws InvalidCastException if the object does not implement
            // UCOMIConnectionPointContainer.
            this.m_ConnectionPointContainer = (UCOMIConnectionPointContainer)connectionPointContainer;
        }

        public void Dispose()
        {
            // Runs Finalize directly, then SuppressFinalize stops the garbage collector from
            // calling it a second time.
            this.Finalize();
            GC.SuppressFinalize(this);
        }
    }
}
