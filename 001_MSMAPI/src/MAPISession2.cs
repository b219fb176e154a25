using System;
using System.Runtime.InteropServices;

namespace MSMAPI {
	/// <summary>
	/// Coclass interface of the hidden session control: "new MAPISession2()" creates a
	/// MAPISession2Class over the same IMapiSession.
	/// </summary>
	[ComImport, Guid("F49AC0B0-DF74-11CF-8E74-00A0C90F26F8"), CoClass(typeof(MAPISession2Class))]
	public interface MAPISession2 : IMapiSession, MAPISessionEvents_Event {
	}
}
