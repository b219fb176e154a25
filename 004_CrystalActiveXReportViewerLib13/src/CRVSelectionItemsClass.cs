/*
 * Wraps a creatable COM object whose only call, AddItem, passes a CRVSelectionItem to the native
 * side as an interface pointer.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

[ClassInterface(ClassInterfaceType.None)]
[ComImport]
[Guid("3BBC24BB-ACCE-4FB4-941A-BE2300FC0D05")]
[TypeLibType(TypeLibTypeFlags.FCanCreate)]
public class CRVSelectionItemsClass : ICRVSelectionItems, CRVSelectionItems
{
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void AddItem([In][MarshalAs(UnmanagedType.Interface)] CRVSelectionItem pVal);
}
