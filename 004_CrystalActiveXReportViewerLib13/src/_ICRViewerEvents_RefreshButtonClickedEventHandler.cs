/*
 * Handler signature with one in-out boolean; no other data reaches the handler.
 */
namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _ICRViewerEvents_RefreshButtonClickedEventHandler([In] [Out] ref bool UseDefault);
}
