namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// DispId 412. UseDefault is in/out and goes back to the viewer once this handler returns.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ICRViewerEvents_SearchButtonClickedEventHandler([In] [MarshalAs(UnmanagedType.BStr)] string searchText, [In] [Out] ref bool UseDefault);
}
