/*
 * Wraps a creatable COM object with one call, submit. Its argument is passed to the native side as
 * an IDispatch pointer, so the argument must support IDispatch.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

[ClassInterface(ClassInterfaceType.None)]
[ComImport]
[TypeLibType(TypeLibTypeFlags.FCanCreate)]
[Guid("7D864A6F-CB4A-4DE8-BB9A-37B134DCDE7B")]
public class CRVParameterPromptRuntimeOMClass : ICRVParameterPromptRuntimeOM, CRVParameterPromptRuntimeOM
{
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1)]
    public virtual extern void submit([In][MarshalAs(UnmanagedType.IDispatch)] object pVal);
}
