/*
 * Dual COM interface with one call, submit. FNonExtensible means its IDispatch accepts only the
 * members declared here, so late-bound callers cannot add names.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

[ComImport]
[Guid("48C23B8C-AF4A-46C4-84F0-60B0F8DECC83")]
[TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
public interface ICRVParameterPromptRuntimeOM
{
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1)]
    void submit([In][MarshalAs(UnmanagedType.IDispatch)] object pVal);
}
