using System;
using System.Runtime.InteropServices;

namespace MSMAPI {
	/// <summary>
	/// Coclass interface of the visible session control: "new MAPISession()" creates a
	/// MAPISessionClass. Its IID is that of the default interface IMapiSession.
	/// </summary>
	[ComImport, Guid("F49AC0B0-DF74-11CF-8E74-00A0C90F26F8"), CoClass(typeof(MAPISessionClass))]
	public interface MAPISession : IMapiSession, MAPISessionEvents_Event {
	}
}
