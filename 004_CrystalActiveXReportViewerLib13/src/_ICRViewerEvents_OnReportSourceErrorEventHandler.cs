namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// DispId 424. Setting UseDefault to false keeps the viewer from showing its own error message.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ICRViewerEvents_OnReportSourceErrorEventHandler([In] [MarshalAs(UnmanagedType.BStr)] string errorMsg, [In] int errorCode, [In] [Out] ref bool UseDefault);
}
