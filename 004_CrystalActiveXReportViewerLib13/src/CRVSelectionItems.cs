using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

/// <summary>
/// Coclass interface of the selection item list, over its default interface ICRVSelectionItems.
/// </summary>
[ComImport]
[Guid("A6C2FA77-4242-44DD-8A20-83A29E6DDBF4")]
[CoClass(typeof(CRVSelectionItemsClass))]
public interface CRVSelectionItems : ICRVSelectionItems
{
}
