/*
 * Declares the dual COM interface through which the shutdown object is called: session and power
 * actions, computer locking, process listing and killing, initialization, and read-only system
 * properties. InternalCall members have no managed body, so the runtime forwards each call to the
 * COM object. Late-bound callers find members by their DispIds, which must match the type library.
 */
namespace Shutdown_Logoff_Reboot
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("28AE2A5F-4D50-4421-A584-5EDB7B952603"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface _cShutdown
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030020)]
        bool ShutDown([In] eShutDownAction mAction, [In] bool mForceAppsClosed);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030021)]
        bool SetSystemPowerState([In] eSystemPowerState mAction, [In] bool mForceSuspension, [In] bool mDisableWakeEvents);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030022)]
        bool LockComputer();
        /// <summary>
        /// sKey is marked Optional, so the caller may omit it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030025)]
        int Init([Optional, MarshalAs(UnmanagedType.BStr), In] string sKey);
        /// <summary>
        /// UnmanagedType.Struct marshals the returned object as a VARIANT, so the caller receives
        /// whatever type the COM method puts in it.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030026)]
        object CheckLicense();
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030028)]
        object GetProcesses();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002A)]
        int KillProcess([In] int lProcessID);
        [DispId(0x6803001F)]
        string Platform { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803001F)] get; }
        [DispId(0x6803001E)]
        string System { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803001E)] get; }
        [DispId(0x6803001D)]
        int BuildNumber { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803001D)] get; }
        [DispId(0x6803001C)]
        string WindowsVersion { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803001C)] get; }
    }
}
