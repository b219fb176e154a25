/*
 * Creatable COM class for the session control that forwards each extern method to the wrapped
 * object by DispId. It differs from MAPISession2Class in its CLSID, in implementing MAPISession,
 * and in not being flagged hidden.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MSMAPI {
	[Guid("20C62CA0-15DA-101B-B9A8-444553540000"), ComSourceInterfaces("MSMAPI.MAPISessionEvents\0\0"), ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl), ComImport]
	public class MAPISessionClass : IMapiSession, MAPISession, MAPISessionEvents_Event {
		// Methods
		[DispId(9), MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void SignOff();
		[DispId(8), MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void SignOn();
		[MethodImpl(MethodImplOptions.InternalCall), DispId(-552), TypeLibFunc(TypeLibFuncFlags.FHidden)]
		public virtual extern void AboutBox();
	}
}
