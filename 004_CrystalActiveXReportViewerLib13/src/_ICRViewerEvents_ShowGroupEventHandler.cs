/*
 * Handler signature passing a VARIANT-marshaled object by reference plus an in-out flag; only the
 * flag carries [Out].
 */
namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _ICRViewerEvents_ShowGroupEventHandler([In] [MarshalAs(UnmanagedType.Struct)] ref object GroupNameList, [In] [Out] ref bool UseDefault);
}
