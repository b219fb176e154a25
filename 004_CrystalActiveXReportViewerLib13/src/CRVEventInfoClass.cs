/*
 * Wraps a creatable COM object with a single call, GetFields, at dispatch id 6. The runtime
 * forwards the call to the native object, and its VARIANT result arrives as an untyped object.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

[ClassInterface(ClassInterfaceType.None)]
[ComImport]
[Guid("C2D60257-9D5F-4E3B-A609-D14FF4DF91E2")]
[TypeLibType(TypeLibTypeFlags.FCanCreate)]
public class CRVEventInfoClass : ICRVEventInfo, CRVEventInfo
{
    [return: MarshalAs(UnmanagedType.Struct)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(6)]
    public virtual extern object GetFields();
}
