/*
 * Handler signature taking one by-reference flag, which the handler may set before returning.
 */
namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _ICRViewerEvents_NextPageButtonClickedEventHandler([In] [Out] ref bool UseDefault);
}
