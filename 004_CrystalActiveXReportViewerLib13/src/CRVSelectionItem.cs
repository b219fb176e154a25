using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

/// <summary>
/// Coclass interface of one selection item, over its default interface ICRVSelectionItem.
/// </summary>
[ComImport]
[Guid("40CC9753-670D-4FBC-A99D-CE237D0C7BC1")]
[CoClass(typeof(CRVSelectionItemClass))]
public interface CRVSelectionItem : ICRVSelectionItem
{
}
