/*
 * Wraps the creatable COM viewer control. The runtime forwards each extern method to the native
 * viewer under its listed dispatch id, and the two event source interfaces let managed code
 * subscribe to viewer and selection events. The calls cover loading, refreshing and printing a
 * report, paging, zooming, searching and managing views by group path.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

/// <summary>
/// ClassInterfaceType.None means no class interface is generated, so callers reach these methods
/// through the implemented interfaces. The ComSourceInterfaces list is null-separated and ends with
/// a double null.
/// </summary>
[ClassInterface(ClassInterfaceType.None)]
[ComImport]
[Guid("645FE3FB-6922-4EF3-9E21-5A1176CA12BA")]
[TypeLibType(TypeLibTypeFlags.FCanCreate)]
[ComSourceInterfaces("CrystalActiveXReportViewerLib13._ICRViewerEvents\0CrystalActiveXReportViewerLib13._ICRViewerSelectionEvents\0\0")]
public class CrystalActiveXReportViewerClass : ICrystalReportViewer12, CrystalActiveXReportViewer, _ICRViewerEvents_Event, _ICRViewerSelectionEvents_Event
{
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(265)]
    public virtual extern void ViewReport();
    /// <summary>
    /// Index is sent as a VARIANT, unlike GetViewPath, which takes a short.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(348)]
    public virtual extern void ActivateView([In][MarshalAs(UnmanagedType.Struct)] object Index);
    /// <summary>
    /// GroupPath is sent as a VARIANT, the same marshaling that GetViewPath and GetGroup use for
    /// the paths they return.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(349)]
    public virtual extern void AddView([In][MarshalAs(UnmanagedType.Struct)] object GroupPath);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(350)]
    public virtual extern void CloseView([In][MarshalAs(UnmanagedType.Struct)] object Index);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(351)]
    [return: MarshalAs(UnmanagedType.Struct)]
    public virtual extern object GetViewPath([In] short Index);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(352)]
    public virtual extern void PrintReport();
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(353)]
    public virtual extern void Refresh();
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(354)]
    public virtual extern void SearchForText([In][MarshalAs(UnmanagedType.BStr)] string Text);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(355)]
    public virtual extern void ShowFirstPage();
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(356)]
    public virtual extern void ShowNextPage();
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(357)]
    public virtual extern void ShowPreviousPage();
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(358)]
    public virtual extern void ShowLastPage();
    /// <summary>
    /// PageNumber is a 16-bit short, so pages above 32767 cannot be requested here, even though
    /// GetCurrentPageNumber returns a 32-bit int.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(359)]
    public virtual extern void ShowNthPage([In] short PageNumber);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(360)]
    public virtual extern void Zoom([In] short ZoomLevel);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(361)]
    public virtual extern int GetCurrentPageNumber();
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(362)]
    public virtual extern void ShowGroup([In][MarshalAs(UnmanagedType.Struct)] object GroupPath);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(368)]
    public virtual extern void SearchByFormula([MarshalAs(UnmanagedType.BStr)] string formula);
    /// <summary>
    /// Returns one string and hands back a second through pTabName; both are marshaled as BSTRs.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(369)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string GetViewName([MarshalAs(UnmanagedType.BStr)] out string pTabName);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(400)]
    [return: MarshalAs(UnmanagedType.Struct)]
    public virtual extern object GetGroup();
    /// <summary>
    /// Both results come back through out parameters, and the method returns nothing.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(401)]
    public virtual extern void GetLastPageNumber(out int pageN, out bool lastPageKnown);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(402)]
    public virtual extern void RefreshEx([In] bool refreshServerData);
    /// <summary>
    /// Dispatch id 266 sits next to ViewReport's 265, outside the 348 to 402 block used by the
    /// other calls.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(266)]
    public virtual extern void DownloadResourceCab([In][MarshalAs(UnmanagedType.BStr)] string ResourceVersion);
}
