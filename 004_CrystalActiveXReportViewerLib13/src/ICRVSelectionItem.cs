/*
 * Hidden dual COM interface for getting and setting a section group path and a view context, each
 * as a uint count plus data. Members map to vtable slots in declaration order, so they must not be
 * reordered.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

[ComConversionLoss]
[ComImport]
[Guid("40CC9753-670D-4FBC-A99D-CE237D0C7BC1")]
[InterfaceType(ComInterfaceType.InterfaceIsDual)]
[TypeLibType(TypeLibTypeFlags.FHidden)]
public interface ICRVSelectionItem
{
    [MethodImpl(MethodImplOptions.InternalCall)]
    void GetSectionGroupPath(out uint pSize, [Out] IntPtr pVal);
    [MethodImpl(MethodImplOptions.InternalCall)]
    void PutSectionGroupPath([In] uint size, [In] ref uint newVal);
    [MethodImpl(MethodImplOptions.InternalCall)]
    void GetViewContext(out uint pSize, [Out] IntPtr pVal);
    [MethodImpl(MethodImplOptions.InternalCall)]
    void PutViewContext([In] uint size, [In] ref uint newVal);
}
