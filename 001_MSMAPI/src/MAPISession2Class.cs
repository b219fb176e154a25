/*
 * COM class for the session control under its own CLSID, with new creating the COM object. SignOn,
 * SignOff and AboutBox call that object by DispIds 8, 9 and -552, the same IDs IMapiSession uses.
 * Events arrive through MAPISessionEvents_Event.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MSMAPI {
	[ComSourceInterfaces("MSMAPI.MAPISessionEvents\0\0"), ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FControl), Guid("47DEF242-7DAF-4828-936A-895FC81D92F8"), ComImport]
	public class MAPISession2Class : IMapiSession, MAPISession2, MAPISessionEvents_Event {
		// Methods
		[MethodImpl(MethodImplOptions.InternalCall), DispId(-552), TypeLibFunc(TypeLibFuncFlags.FHidden)]
		public virtual extern void AboutBox();
		[DispId(9), MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void SignOff();
		[DispId(8), MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void SignOn();
	}
}
