namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// DispId 433. The handler may change Hyperlink; both values go back to the viewer.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ICRViewerEvents_OnLaunchHyperlinkEventHandler([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string Hyperlink, [In] [Out] ref bool UseDefault);
}
