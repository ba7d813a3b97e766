using System;
using System.Runtime.InteropServices;

namespace NetFwTypeLib
{
    // INetFwPolicy Coclass interface - NetFwPolicy implements INetFwPolicy
    [ComImport, Guid("D46D2478-9AC9-4008-9DC7-5563CE5536CC"),
      InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface INetFwPolicy
    {
        /// <summary>
        /// Called late-bound through IDispatch, so the DispId, not the member name or order,
        /// selects the property.
        /// </summary>
        [DispId(0x00000001)]
        INetFwProfile CurrentProfile { [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    // INetFwMgr Coclass interface - NetFwMgr implements INetFwMgr
    [ComImport, Guid("F7898AF5-CAC4-4632-A2EC-DA06E5111AF2"),
      InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface INetFwMgr
    {
        /// <summary>
        /// Reads the local firewall policy; its CurrentProfile gives the active profile.
        /// </summary>
        [DispId(0x00000001)]
        INetFwPolicy LocalPolicy { [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    // INetFwProfile: NetFwProfile implements INetFwProfile
    [ComImport, Guid("174A0DDA-E9F9-449D-993B-21AB667CA456"),
      InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface INetFwProfile
    {
        /// <summary>
        /// Setting false turns the firewall off for the current profile only; the call needs
        /// administrative rights and throws a COMException when they are missing.
        /// </summary>
        [DispId(0x00000002)]
        bool FirewallEnabled { [param: In] set; get; }
    }
}
