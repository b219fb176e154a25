using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

/// <summary>
/// Coclass interface of the report source router, over its default interface
/// ICrystalReportSourceRouter.
/// </summary>
[ComImport]
[Guid("A0E5F37D-CA67-11D1-A817-00A0C92784CD")]
[CoClass(typeof(ReportSourceRouterClass))]
public interface ReportSourceRouter : ICrystalReportSourceRouter
{
}
