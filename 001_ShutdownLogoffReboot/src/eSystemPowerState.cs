/*
 * Power states passed to SetSystemPowerState as its mAction argument.
 */
namespace Shutdown_Logoff_Reboot
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("47668EF4-9846-4BF5-8087-8FA312819C7B")]
    public enum eSystemPowerState
    {
        waHIBERNATE = 1,
        waSUSPEND = 0
    }
}
