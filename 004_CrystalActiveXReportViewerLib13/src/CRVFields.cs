using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

/// <summary>
/// Coclass interface of the field collection, over its default interface ICRFields.
/// </summary>
[ComImport]
[Guid("75C66E65-8949-11D2-BF6D-00A0C9DA4FA2")]
[CoClass(typeof(CRVFieldsClass))]
public interface CRVFields : ICRFields
{
}
