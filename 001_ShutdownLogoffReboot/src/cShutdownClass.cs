/*
 * Declares the COM coclass by its CLSID, so creating it with new instantiates the COM object, and
 * each extern member is forwarded to that object. It implements _cShutdown with the same DispIds
 * and names __cShutdown as its event source. The Processes and Error events are also extern.
 * Subscriptions go through the __cShutdown_Event interface, which __cShutdown_EventProvider
 * implements by advising one sink helper per handler.
 */
namespace Shutdown_Logoff_Reboot
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The ComSourceInterfaces string is a null-separated list of interface names, so __cShutdown
    /// must stay at this fully qualified name for events to hook up.
    /// </summary>
    [ComImport, ComSourceInterfaces("Shutdown_Logoff_Reboot.__cShutdown\0\0"), TypeLibType(TypeLibTypeFlags.FControl), ClassInterface(ClassInterfaceType.None), Guid("647015A6-A731-4036-9BAD-935B9ACF2335")]
    public class cShutdownClass : _cShutdown, cShutdown, __cShutdown_Event
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030020)]
        public virtual extern bool ShutDown([In] eShutDownAction mAction, [In] bool mForceAppsClosed);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030021)]
        public virtual extern bool SetSystemPowerState([In] eSystemPowerState mAction, [In] bool mForceSuspension, [In] bool mDisableWakeEvents);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030022)]
        public virtual extern bool LockComputer();
        [DispId(0x60030025), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int Init([Optional, MarshalAs(UnmanagedType.BStr), In] string sKey);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030026)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object CheckLicense();
        [DispId(0x60030028), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object GetProcesses();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002A)]
        public virtual extern int KillProcess([In] int lProcessID);
        [DispId(0x6803001F)]
        public virtual extern string Platform { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803001F)] get; }
        [DispId(0x6803001E)]
        public virtual extern string System { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803001E)] get; }
        [DispId(0x6803001D)]
        public virtual extern int BuildNumber { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803001D)] get; }
        [DispId(0x6803001C)]
        public virtual extern string WindowsVersion { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803001C)] get; }
        /// <summary>
        /// Each add creates a separate connection-point subscription, so adding the same handler
        /// twice makes it run twice per event until it is removed twice.
        /// </summary>
        public virtual extern event __cShutdown_ProcessesEventHandler Processes;
        public virtual extern event __cShutdown_ErrorEventHandler Error;
    }
}
