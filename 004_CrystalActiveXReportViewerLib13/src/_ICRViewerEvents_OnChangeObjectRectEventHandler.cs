namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// DispId 432. ObjectDescription is a VARIANT; the four ints are the new rectangle.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ICRViewerEvents_OnChangeObjectRectEventHandler([In] [MarshalAs(UnmanagedType.Struct)] object ObjectDescription, [In] int x, [In] int y, [In] int width, [In] int height);
}
