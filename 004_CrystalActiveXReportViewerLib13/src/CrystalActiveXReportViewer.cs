using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

/// <summary>
/// Coclass interface of the viewer control: "new CrystalActiveXReportViewer()" creates a
/// CrystalActiveXReportViewerClass. Its IID is that of the default interface ICrystalReportViewer12.
/// </summary>
[ComImport]
[Guid("DDCC853F-6FFB-448C-969C-EDB2A0752366")]
[CoClass(typeof(CrystalActiveXReportViewerClass))]
public interface CrystalActiveXReportViewer : ICrystalReportViewer12, _ICRViewerEvents_Event
{
}
