/*
 * Handler signature with one in-out boolean flag and no return value.
 */
namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _ICRViewerEvents_SearchExpertButtonClickedEventHandler([In] [Out] ref bool UseDefault);
}
