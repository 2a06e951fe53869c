/*
 * Action codes passed to ShutDown; the values are not sequential, so use the named members.
 */
namespace Shutdown_Logoff_Reboot
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("C7E49B3F-62AA-4543-B71E-CB5BFD463915")]
    public enum eShutDownAction
    {
        waLOGOFF = 0,
        waPOWEROFF = 8,
        waREBOOT = 2,
        waSHUTDOWN = 1
    }
}
