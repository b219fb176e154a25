using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

/// <summary>
/// One field of a CRVFields collection. The field object's own interface is not part of this
/// library, so this one carries the IID of IDispatch: the cast always succeeds on a field, and
/// its members are reached late-bound (dynamic in C#, Object in VB).
/// </summary>
[ComImport]
[Guid("00020400-0000-0000-C000-000000000046")]
[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
public interface CRVField
{
}
