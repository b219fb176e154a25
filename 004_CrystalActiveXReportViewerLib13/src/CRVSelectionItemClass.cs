/*
 * Wraps a creatable COM object that gets and sets a section group path and a view context, each as
 * a uint count plus data.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

[ClassInterface(ClassInterfaceType.None)]
[ComConversionLoss]
[ComImport]
[Guid("77F0C2A9-6A48-4B97-A5D7-A4C78A98F7C3")]
[TypeLibType(TypeLibTypeFlags.FCanCreate)]
public class CRVSelectionItemClass : ICRVSelectionItem, CRVSelectionItem
{
    /// <summary>
    /// pVal is a raw address passed by value, so any data returned lands in memory the caller
    /// provides.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void GetSectionGroupPath(out uint pSize, [Out] IntPtr pVal);
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void PutSectionGroupPath([In] uint size, [In] ref uint newVal);
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void GetViewContext(out uint pSize, [Out] IntPtr pVal);
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void PutViewContext([In] uint size, [In] ref uint newVal);
}
