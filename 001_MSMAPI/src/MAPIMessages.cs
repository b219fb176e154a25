using System;
using System.Runtime.InteropServices;

namespace MSMAPI {
	/// <summary>
	/// Coclass interface of the visible messages control: "new MAPIMessages()" creates a
	/// MAPIMessagesClass. Its IID is that of the default interface IMapiMessages.
	/// </summary>
	[ComImport, Guid("F49AC0B2-DF74-11CF-8E74-00A0C90F26F8"), CoClass(typeof(MAPIMessagesClass))]
	public interface MAPIMessages : IMapiMessages, MAPIMessagesEvents_Event {
	}
}
