/*
 * Handler signature receiving one 16-bit zoom value, input only, returning nothing.
 */
namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _ICRViewerEvents_ZoomLevelChangedEventHandler([In] short ZoomLevel);
}
