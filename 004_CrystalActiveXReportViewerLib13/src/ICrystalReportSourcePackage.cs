/*
 * Hidden, automation-compatible dual interface that yields an IEnumCrystalReportSource and reports
 * a count through an out parameter rather than a return value.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

[ComImport]
[Guid("3DCC8FB1-C434-11D1-A817-00A0C92784CD")]
[InterfaceType(ComInterfaceType.InterfaceIsDual)]
[TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FOleAutomation)]
public interface ICrystalReportSourcePackage
{
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    IEnumCrystalReportSource EnumCrystalReportSource();
    [MethodImpl(MethodImplOptions.InternalCall)]
    void GetCount(out int plCount);
}
