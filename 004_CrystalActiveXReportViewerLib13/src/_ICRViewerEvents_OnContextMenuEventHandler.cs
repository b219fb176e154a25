namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// DispId 431. ObjectDescription is a VARIANT; x and y are the click position.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ICRViewerEvents_OnContextMenuEventHandler([In] [MarshalAs(UnmanagedType.Struct)] object ObjectDescription, [In] int x, [In] int y, [In] [Out] ref bool UseDefault);
}
