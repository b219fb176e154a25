/*
 * Handler signature with a single by-reference boolean the handler can overwrite in the caller's
 * variable.
 */
namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _ICRViewerEvents_PrevPageButtonClickedEventHandler([In] [Out] ref bool UseDefault);
}
