/*
 * Handler signature receiving old and new integer view indexes by value, returning nothing.
 */
namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _ICRViewerEvents_ViewChangedEventHandler([In] int oldViewIndex, [In] int newViewIndex);
}
