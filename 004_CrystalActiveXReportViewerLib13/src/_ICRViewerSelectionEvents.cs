/*
 * COM dispatch interface, imported rather than implemented here, exposing one method that receives
 * unsigned selection hint flags.
 */
namespace CrystalActiveXReportViewerLib13
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("C6F8A46C-B1B3-42A0-9C6A-8F65DC112E30")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _ICRViewerSelectionEvents
    {
        /// <summary>
        /// Dispatch ID 600 is what an IDispatch caller invokes; PreserveSig stops failure codes
        /// turning into exceptions.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(600)]
        void SelectionStatusUpdate([In] uint SelectionHintFlags);
    }
}
