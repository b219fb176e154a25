/*
 * Dual COM interface with one call, GetFields, at dispatch id 6, which returns a VARIANT as an
 * untyped object.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

[ComImport]
[TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
[Guid("75347085-7260-11D1-BE46-00A0C95A6A5C")]
public interface ICRVEventInfo
{
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    [DispId(6)]
    object GetFields();
}
