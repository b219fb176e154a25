using System;
using System.Runtime.InteropServices;

namespace MSMAPI {
	/// <summary>
	/// Source dispinterface of the messages controls. The control fires no events through it, so it
	/// has no members; its IID is the one the event provider asks the connection point for.
	/// </summary>
	[ComImport, Guid("20C62CAD-15DA-101B-B9A8-444553540000"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden)]
	public interface MAPIMessagesEvents {
	}
}
