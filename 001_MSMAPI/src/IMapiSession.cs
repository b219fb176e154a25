/*
 * Dual COM interface for the session control's two actions plus a hidden AboutBox. As with any
 * ComImport interface, vtable slots follow declaration order and late-bound calls follow the
 * DispIds, so both must stay as they are.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MSMAPI {
	[Guid("F49AC0B0-DF74-11CF-8E74-00A0C90F26F8"), InterfaceType(ComInterfaceType.InterfaceIsDual), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), ComImport]
	public interface IMapiSession {
		[DispId(8), MethodImpl(MethodImplOptions.InternalCall)]
		void SignOn();
		[DispId(9), MethodImpl(MethodImplOptions.InternalCall)]
		void SignOff();
		[DispId(-552), TypeLibFunc(TypeLibFuncFlags.FHidden), MethodImpl(MethodImplOptions.InternalCall)]
		void AboutBox();
	}
}
