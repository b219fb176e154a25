/*
 * COM class for the message control, whose CLSID is given in the Guid attribute. Constructing it
 * with new makes the runtime create that COM object and wrap it. Each extern method forwards to
 * the object under the same DispId that IMapiMessages uses. The listed source interface lets .NET
 * handlers attach to the control's events through MAPIMessagesEvents_Event.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MSMAPI {
	/// <summary>
	/// Unlike MAPIMessagesClass, this type is flagged hidden and has its own CLSID, so the two
	/// create different COM classes.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FControl), ClassInterface(ClassInterfaceType.None), Guid("1B6413C2-C55E-4BA7-B4DF-1A71DBC6ACC2"), ComSourceInterfaces("MSMAPI.MAPIMessagesEvents\0\0"), ComImport]
	public class MAPIMessages2Class : IMapiMessages, MAPIMessages2, MAPIMessagesEvents_Event {
		// Methods
		[MethodImpl(MethodImplOptions.InternalCall), DispId(35)]
		public virtual extern void Compose();
		[MethodImpl(MethodImplOptions.InternalCall), DispId(36)]
		public virtual extern void Copy();
		[MethodImpl(MethodImplOptions.InternalCall), DispId(-552), TypeLibFunc(TypeLibFuncFlags.FHidden)]
		public virtual extern void AboutBox();
		[MethodImpl(MethodImplOptions.InternalCall), DispId(45)]
		public virtual extern void Delete([Optional, MarshalAs(UnmanagedType.Struct), In] object vObj);
		[DispId(37), MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Fetch();
		[DispId(38), MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Forward();
		[DispId(39), MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Reply();
		[MethodImpl(MethodImplOptions.InternalCall), DispId(40)]
		public virtual extern void ReplyAll();
		[MethodImpl(MethodImplOptions.InternalCall), DispId(41)]
		public virtual extern void ResolveName();
		[MethodImpl(MethodImplOptions.InternalCall), DispId(42)]
		public virtual extern void Save();
		/// <summary>
		/// vDialog is optional and is passed as a VARIANT.
		/// </summary>
		[DispId(43), MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Send([MarshalAs(UnmanagedType.Struct), Optional, In] object vDialog);
		[DispId(44), MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Show([In, MarshalAs(UnmanagedType.Struct), Optional] object vDetails);
	}
}
