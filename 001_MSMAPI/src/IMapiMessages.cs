/*
 * Dual COM interface for the message control's actions, with no properties. Late-bound calls reach
 * the control by the DispId on each member. Vtable calls reach it by the order in which the
 * members are declared. Changing either the IDs or the member order breaks calls into the control.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MSMAPI {
	[Guid("F49AC0B2-DF74-11CF-8E74-00A0C90F26F8"), ComImport, InterfaceType(ComInterfaceType.InterfaceIsDual), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
	public interface IMapiMessages {
		// Methods
		[DispId(35), MethodImpl(MethodImplOptions.InternalCall)]
		void Compose();
		[DispId(36), MethodImpl(MethodImplOptions.InternalCall)]
		void Copy();
		[DispId(45), MethodImpl(MethodImplOptions.InternalCall)]
		void Delete([In, MarshalAs(UnmanagedType.Struct), Optional] object vObj);
		[MethodImpl(MethodImplOptions.InternalCall), DispId(37)]
		void Fetch();
		[DispId(38), MethodImpl(MethodImplOptions.InternalCall)]
		void Forward();
		[DispId(39), MethodImpl(MethodImplOptions.InternalCall)]
		void Reply();
		[DispId(40), MethodImpl(MethodImplOptions.InternalCall)]
		void ReplyAll();
		[DispId(41), MethodImpl(MethodImplOptions.InternalCall)]
		void ResolveName();
		[DispId(42), MethodImpl(MethodImplOptions.InternalCall)]
		void Save();
		[DispId(44), MethodImpl(MethodImplOptions.InternalCall)]
		void Show([Optional, In, MarshalAs(UnmanagedType.Struct)] object vDetails);
		/// <summary>
		/// Hidden from the type library. Its negative DispId sits apart from the 35–45 range that
		/// the other members use.
		/// </summary>
		[DispId(-552), TypeLibFunc(TypeLibFuncFlags.FHidden), MethodImpl(MethodImplOptions.InternalCall)]
		void AboutBox();
		[DispId(43), MethodImpl(MethodImplOptions.InternalCall)]
		void Send([Optional, MarshalAs(UnmanagedType.Struct), In] object vDialog);
	}
}
