/*
 * Handler type for Error events; its ref arguments let changes flow back.
 */
namespace Shutdown_Logoff_Reboot
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __cShutdown_ErrorEventHandler([In, Out] ref int ErrNum, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string ErrDescription);
}
