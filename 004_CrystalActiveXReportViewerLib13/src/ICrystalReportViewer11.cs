/*
 * Dual COM interface for driving the viewer: loading, printing and refreshing a report, paging and
 * zooming, searching by text or formula, and opening, switching and closing views. Late-bound
 * callers reach members by the dispatch ids shown, and early-bound callers by vtable slot in
 * declaration order, so neither the ids nor the member order can change.
 * CrystalActiveXReportViewerClass carries the same members and ids, plus DownloadResourceCab.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

[ComImport]
[TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
[Guid("3FA3EA6B-D886-4689-87E5-2EFB3101F16B")]
public interface ICrystalReportViewer11
{
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(265)]
    void ViewReport();
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(348)]
    void ActivateView([In][MarshalAs(UnmanagedType.Struct)] object Index);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(349)]
    void AddView([In][MarshalAs(UnmanagedType.Struct)] object GroupPath);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(350)]
    void CloseView([In][MarshalAs(UnmanagedType.Struct)] object Index);
    /// <summary>
    /// Index is a short here, while ActivateView and CloseView take a VARIANT index.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    [DispId(351)]
    object GetViewPath([In] short Index);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(352)]
    void PrintReport();
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(353)]
    void Refresh();
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(354)]
    void SearchForText([In][MarshalAs(UnmanagedType.BStr)] string Text);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(355)]
    void ShowFirstPage();
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(356)]
    void ShowNextPage();
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(357)]
    void ShowPreviousPage();
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(358)]
    void ShowLastPage();
    /// <summary>
    /// Takes a 16-bit short, so pages past 32767 cannot be named, even though GetCurrentPageNumber
    /// returns an int.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(359)]
    void ShowNthPage([In] short PageNumber);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(360)]
    void Zoom([In] short ZoomLevel);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(361)]
    int GetCurrentPageNumber();
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(362)]
    void ShowGroup([In][MarshalAs(UnmanagedType.Struct)] object GroupPath);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(368)]
    void SearchByFormula([MarshalAs(UnmanagedType.BStr)] string formula);
    /// <summary>
    /// Returns one BSTR and passes a second back through pTabName.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(369)]
    [return: MarshalAs(UnmanagedType.BStr)]
    string GetViewName([MarshalAs(UnmanagedType.BStr)] out string pTabName);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(400)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object GetGroup();
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(401)]
    void GetLastPageNumber(out int pageN, out bool lastPageKnown);
    /// <summary>
    /// Takes a bool flag, unlike Refresh, which takes no arguments; the two have separate dispatch
    /// ids, 402 and 353.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(402)]
    void RefreshEx([In] bool refreshServerData);
}
