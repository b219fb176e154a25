/*
 * Handler signature receiving a single integer view index by value.
 */
namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _ICRViewerEvents_ViewClosedEventHandler([In] int viewIndex);
}
