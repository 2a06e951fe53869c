/*
 * Receives event calls from the COM source through __cShutdown and forwards each call to the
 * delegate that the event provider stored. m_dwCookie keeps the Advise cookie that is needed for
 * Unadvise.
 */
namespace Shutdown_Logoff_Reboot
{
    using System.Runtime.InteropServices;

    [ClassInterface(ClassInterfaceType.None)]
    public sealed class __cShutdown_SinkHelper : __cShutdown
    {
        public __cShutdown_ProcessesEventHandler m_ProcessesDelegate;
        public __cShutdown_ErrorEventHandler m_ErrorDelegate;
        public int m_dwCookie;

        public void Processes(string processName, int processId)
        {
            if (m_ProcessesDelegate != null)
            {
                m_ProcessesDelegate(processName, processId);
            }
        }

        /// <summary>
        /// errNum and errDescription are passed by ref, so a handler's changes are returned to the
        /// COM caller.
        /// </summary>
        public void Error(ref int errNum, ref string errDescription)
        {
            if (m_ErrorDelegate != null)
            {
                m_ErrorDelegate(ref errNum, ref errDescription);
            }
        }

        internal __cShutdown_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_ProcessesDelegate = null;
            this.m_ErrorDelegate = null;
        }
    }
}
