/*
 * Wraps a creatable COM object that reports the report name, subreport name and group path of a
 * view. The runtime forwards each extern call to the native object, and the methods have no
 * managed body.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

[ClassInterface(ClassInterfaceType.None)]
[ComImport]
[Guid("C2ECB108-CC3F-4E13-958B-55537A0B30A2")]
[TypeLibType(TypeLibTypeFlags.FCanCreate)]
public class CRCrystalReportViewerViewInfoClass : ICrystalReportViewerViewInfo, CRCrystalReportViewerViewInfo
{
    [return: MarshalAs(UnmanagedType.BStr)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern string GetReportName();
    [return: MarshalAs(UnmanagedType.BStr)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern string GetSubreportName();
    /// <summary>
    /// The group path arrives as a VARIANT, so callers receive an untyped object and must cast it.
    /// </summary>
    [return: MarshalAs(UnmanagedType.Struct)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern object GetGroupPath();
}
