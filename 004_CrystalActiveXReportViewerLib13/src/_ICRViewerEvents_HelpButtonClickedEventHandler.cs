/*
 * Handler signature with no parameters and no result, so it passes no data.
 */
namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _ICRViewerEvents_HelpButtonClickedEventHandler();
}
