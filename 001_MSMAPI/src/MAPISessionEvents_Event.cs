using System;
using System.Runtime.InteropServices;

namespace MSMAPI {
	/// <summary>
	/// Managed event interface over MAPISessionEvents, served by MAPISessionEvents_EventProvider.
	/// The source interface has no methods, so there are no events to add or remove.
	/// </summary>
	[ComEventInterface(typeof(MAPISessionEvents), typeof(MAPISessionEvents_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
	public interface MAPISessionEvents_Event {
	}
}
