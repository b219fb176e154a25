/*
 * Hidden dual COM interface whose only call, AddItem, takes a CRVSelectionItem as an interface
 * pointer.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

[ComImport]
[Guid("A6C2FA77-4242-44DD-8A20-83A29E6DDBF4")]
[InterfaceType(ComInterfaceType.InterfaceIsDual)]
[TypeLibType(TypeLibTypeFlags.FHidden)]
public interface ICRVSelectionItems
{
    [MethodImpl(MethodImplOptions.InternalCall)]
    void AddItem([In][MarshalAs(UnmanagedType.Interface)] CRVSelectionItem pVal);
}
