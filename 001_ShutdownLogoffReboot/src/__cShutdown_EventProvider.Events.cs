namespace Shutdown_Logoff_Reboot
{
    using System;
    using System.Runtime.InteropServices;
    using System.Threading;

    internal sealed partial class __cShutdown_EventProvider
    {
        event __cShutdown_ProcessesEventHandler __cShutdown_Event.Processes
        {
            add { this.add_Processes(value); }
            remove { this.remove_Processes(value); }
        }

        event __cShutdown_ErrorEventHandler __cShutdown_Event.Error
        {
            add { this.add_Error(value); }
            remove { this.remove_Error(value); }
        }

        /// <summary>
        /// Unadvises every sink and releases the connection point. Object.Finalize can't be
        /// overridden by name in C#, so this one hides it, and Dispose calls it.
        /// </summary>
        public void Finalize()
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint != null)
                {
                    foreach (__cShutdown_SinkHelper helper in this.m_aEventSinkHelpers)
                    {
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    }
                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                }
            }
            catch (Exception)
            {
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
    }
}
