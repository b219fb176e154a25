/*
 * Handler signature taking one boolean by reference; [In][Out] marshals it both into and back out
 * of the call.
 */
namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _ICRViewerEvents_PrintButtonClickedEventHandler([In] [Out] ref bool UseDefault);
}
