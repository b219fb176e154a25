/*
 * Dual COM interface for reading a field collection by index with GetItem and GetCount, for
 * getting a native IEnumCRFields, and for reading the selected field index. CRVFieldsClass
 * implements it alongside ICRFields.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

[ComImport]
[Guid("81CBB971-8E0A-11D2-BF71-00A0C9DA4FA2")]
[InterfaceType(ComInterfaceType.InterfaceIsDual)]
public interface ICollectCRFields
{
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    CRVField GetItem([In] int Index);
    [MethodImpl(MethodImplOptions.InternalCall)]
    int GetCount();
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    IEnumCRFields EnumCRFields();
    [MethodImpl(MethodImplOptions.InternalCall)]
    int GetSelectedFieldIndex();
}
