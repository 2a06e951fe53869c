namespace Shutdown_Logoff_Reboot
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// The control's class interface: its methods and properties with its events; new creates
    /// cShutdownClass.
    /// </summary>
    [ComImport, Guid("28AE2A5F-4D50-4421-A584-5EDB7B952603"), CoClass(typeof(cShutdownClass))]
    public interface cShutdown : _cShutdown, __cShutdown_Event
    {
    }
}
