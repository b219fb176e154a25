using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

/// <summary>
/// Coclass interface of the event information object, over its default interface ICRVEventInfo.
/// </summary>
[ComImport]
[Guid("75347085-7260-11D1-BE46-00A0C95A6A5C")]
[CoClass(typeof(CRVEventInfoClass))]
public interface CRVEventInfo : ICRVEventInfo
{
}
