/*
 * Wraps a creatable COM collection of CRVField items. Callers can read it by index with GetItem
 * and GetCount, through the native IEnumCRFields returned by EnumCRFields, or with foreach through
 * GetEnumerator. It also reports a selected field index.
 */
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

[ClassInterface(ClassInterfaceType.None)]
[ComImport]
[Guid("D4D9D3E1-42AB-4AC1-B2FB-59822B8B3C03")]
[TypeLibType(TypeLibTypeFlags.FCanCreate)]
public class CRVFieldsClass : ICRFields, CRVFields, ICollectCRFields, IEnumerable
{
    /// <summary>
    /// Dispatch id -4 is the standard COM new-enum member. The custom marshaler turns the native
    /// IEnumVARIANT into a .NET IEnumerator, which is what makes foreach work on this collection.
    /// </summary>
    [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(-4)]
    [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
    public virtual extern IEnumerator GetEnumerator();
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern CRVField GetItem([In] int Index);
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern int GetCount();
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern IEnumCRFields EnumCRFields();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern int GetSelectedFieldIndex();
}
