namespace Shutdown_Logoff_Reboot
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// The events of __cShutdown; __cShutdown_EventProvider serves them through connection points.
    /// </summary>
    [ComEventInterface(typeof(__cShutdown), typeof(__cShutdown_EventProvider)), ComVisible(false)]
    public interface __cShutdown_Event
    {
        event __cShutdown_ProcessesEventHandler Processes;
        event __cShutdown_ErrorEventHandler Error;
    }
}
