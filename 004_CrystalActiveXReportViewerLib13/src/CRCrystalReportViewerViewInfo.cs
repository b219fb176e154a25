using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

/// <summary>
/// Coclass interface of the view information object, over its default interface
/// ICrystalReportViewerViewInfo.
/// </summary>
[ComImport]
[Guid("04AA0267-F803-44DD-AA9B-D1265FCCF0F4")]
[CoClass(typeof(CRCrystalReportViewerViewInfoClass))]
public interface CRCrystalReportViewerViewInfo : ICrystalReportViewerViewInfo
{
}
