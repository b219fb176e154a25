/*
 * Handler signature with two by-value integer indexes; changes the handler makes to them stay
 * local.
 */
namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _ICRViewerEvents_ViewChangingEventHandler([In] int oldViewIndex, [In] int newViewIndex);
}
