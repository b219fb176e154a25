/*
 * Dual COM interface with one call, AddReport, at dispatch id 1, which accepts any COM object as
 * its IUnknown pointer.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

[ComImport]
[Guid("A0E5F37D-CA67-11D1-A817-00A0C92784CD")]
[TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
public interface ICrystalReportSourceRouter
{
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1)]
    void AddReport([MarshalAs(UnmanagedType.IUnknown)] object pUnknown);
}
