/*
 * Handler signature taking a CRLoadingType value by value and an in-out boolean the handler may
 * overwrite.
 */
namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _ICRViewerEvents_StopButtonClickedEventHandler([In] CRLoadingType loadingType, [In] [Out] ref bool UseDefault);
}
