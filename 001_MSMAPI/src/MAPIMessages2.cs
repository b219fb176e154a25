using System;
using System.Runtime.InteropServices;

namespace MSMAPI {
	/// <summary>
	/// Coclass interface of the hidden messages control: "new MAPIMessages2()" creates a
	/// MAPIMessages2Class over the same IMapiMessages.
	/// </summary>
	[ComImport, Guid("F49AC0B2-DF74-11CF-8E74-00A0C90F26F8"), CoClass(typeof(MAPIMessages2Class))]
	public interface MAPIMessages2 : IMapiMessages, MAPIMessagesEvents_Event {
	}
}
