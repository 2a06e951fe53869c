/*
 * Handler type for Processes events, receiving a process name and ID.
 */
namespace Shutdown_Logoff_Reboot
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __cShutdown_ProcessesEventHandler([MarshalAs(UnmanagedType.BStr), In] string ProcessName, [In] int ProcessID);
}
