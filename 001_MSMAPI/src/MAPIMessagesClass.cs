/*
 * Creatable COM class for the message control, identified by the CLSID in its Guid attribute.
 * Creating it with new asks COM for that class and returns a runtime wrapper. Each extern method
 * then calls the wrapped object by the DispId shown, matching IMapiMessages. ClassInterface None
 * means COM sees only the interfaces this class lists, not a class interface of its own.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MSMAPI {
	/// <summary>
	/// Implements MAPIMessages rather than MAPIMessages2 and is not flagged hidden, unlike
	/// MAPIMessages2Class.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("MSMAPI.MAPIMessagesEvents\0\0"), Guid("20C62CAB-15DA-101B-B9A8-444553540000"), ComImport]
	public class MAPIMessagesClass : IMapiMessages, MAPIMessages, MAPIMessagesEvents_Event {
		// Methods
		[MethodImpl(MethodImplOptions.InternalCall), DispId(35)]
		public virtual extern void Compose();
		[MethodImpl(MethodImplOptions.InternalCall), DispId(36)]
		public virtual extern void Copy();
		[TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(-552), MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void AboutBox();
		[DispId(45), MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Delete([Optional, In, MarshalAs(UnmanagedType.Struct)] object vObj);
		[MethodImpl(MethodImplOptions.InternalCall), DispId(37)]
		public virtual extern void Fetch();
		[MethodImpl(MethodImplOptions.InternalCall), DispId(38)]
		public virtual extern void Forward();
		[DispId(39), MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Reply();
		[DispId(40), MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void ReplyAll();
		[MethodImpl(MethodImplOptions.InternalCall), DispId(41)]
		public virtual extern void ResolveName();
		[MethodImpl(MethodImplOptions.InternalCall), DispId(42)]
		public virtual extern void Save();
		[MethodImpl(MethodImplOptions.InternalCall), DispId(43)]
		public virtual extern void Send([MarshalAs(UnmanagedType.Struct), Optional, In] object vDialog);
		/// <summary>
		/// vDetails is optional and is marshalled as a VARIANT.
		/// </summary>
		[DispId(44), MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Show([In, MarshalAs(UnmanagedType.Struct), Optional] object vDetails);
	}
}
