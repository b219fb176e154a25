using System;
using System.Runtime.InteropServices;

namespace MSMAPI {
	/// <summary>
	/// Managed event interface over MAPIMessagesEvents, served by MAPIMessagesEvents_EventProvider.
	/// The source interface has no methods, so there are no events to add or remove.
	/// </summary>
	[ComEventInterface(typeof(MAPIMessagesEvents), typeof(MAPIMessagesEvents_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
	public interface MAPIMessagesEvents_Event {
	}
}
