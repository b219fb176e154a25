/*
 * Handler signature receiving the same unsigned 32-bit hint flags as the selection events
 * interface method.
 */
namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _ICRViewerSelectionEvents_SelectionStatusUpdateEventHandler([In] uint SelectionHintFlags);
}
