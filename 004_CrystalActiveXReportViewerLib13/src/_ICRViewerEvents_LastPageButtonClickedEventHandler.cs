/*
 * Handler signature with one by-reference flag; values the handler assigns reach the caller.
 */
namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _ICRViewerEvents_LastPageButtonClickedEventHandler([In] [Out] ref bool UseDefault);
}
