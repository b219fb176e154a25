/*
 * Handler signature with a single by-value boolean and no result.
 */
namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _ICRViewerEvents_GroupTreeButtonClickedEventHandler([In] bool Visible);
}
