/*
 * Delegate type whose handler receives a 16-bit page number and a flag it may overwrite.
 */
namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _ICRViewerEvents_GoToPageNClickedEventHandler([In] [Out] ref bool UseDefault, [In] short PageNumber);
}
