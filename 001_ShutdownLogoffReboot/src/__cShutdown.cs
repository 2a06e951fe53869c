/*
 * Defines the dispatch-only event interface whose GUID the event provider uses to find the
 * connection point. The COM source calls Error and Processes on sinks that implement it, such as
 * __cShutdown_SinkHelper.
 */
namespace Shutdown_Logoff_Reboot
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("8D95C936-F28B-4EC6-96A1-7016201A4516"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface __cShutdown
    {
        /// <summary>
        /// Both arguments are in/out, so a handler may change them before the call returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(1)]
        void Error([In, Out] ref int ErrNum, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string ErrDescription);
        [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Processes([In, MarshalAs(UnmanagedType.BStr)] string ProcessName, [In] int ProcessID);
    }
}
