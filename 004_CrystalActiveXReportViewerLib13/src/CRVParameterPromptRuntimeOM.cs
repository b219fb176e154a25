using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

/// <summary>
/// Coclass interface of the parameter prompt object, over its default interface
/// ICRVParameterPromptRuntimeOM.
/// </summary>
[ComImport]
[Guid("48C23B8C-AF4A-46C4-84F0-60B0F8DECC83")]
[CoClass(typeof(CRVParameterPromptRuntimeOMClass))]
public interface CRVParameterPromptRuntimeOM : ICRVParameterPromptRuntimeOM
{
}
