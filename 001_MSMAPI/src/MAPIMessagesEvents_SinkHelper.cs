/*
 * Plumbing for receiving the message control's COM events. The provider holds only a weak
 * reference to the wrapped control, so it does not keep the control alive. Init must run before
 * m_ConnectionPoint or m_aEventSinkHelpers is read, because both stay null until then.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace MSMAPI {
	[TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
	public sealed class MAPIMessagesEvents_SinkHelper :
	    MAPIMessagesEvents
	{
	    public int m_dwCookie;

	    internal MAPIMessagesEvents_SinkHelper()
	    {
		m_dwCookie = 0;
	    }
	}

	internal sealed partial class MAPIMessagesEvents_EventProvider : MAPIMessagesEvents_Event, IDisposable {
		// Fields
		private WeakReference m_wkConnectionPointContainer;
		private ArrayList m_aEventSinkHelpers;
		private IConnectionPoint m_ConnectionPoint;

		// Methods
		private void Init ()
		{
			IConnectionPoint point = null;
			// The interface ID is built from a fixed 16-byte array. FindConnectionPoint throws a
			// COMException if the control has no connection point for that ID. If the control has
			// already been collected, Target is null and the call fails.
			Guid iid = new Guid(new byte[] { 0xad, 0x2c, 0xc6, 0x20, 0xda, 0x15, 0x1b, 0x10, 0xb9, 0xa8, 0x44, 0x45, 0x53, 0x54, 0, 0 });
			((IConnectionPointContainer) this.m_wkConnectionPointContainer.Target).FindConnectionPoint(ref iid, out point);
			this.m_ConnectionPoint = point;
			this.m_aEventSinkHelpers = new ArrayList();
		}

		public MAPIMessagesEvents_EventProvider (object RCWinstance)
		{
			// The cast throws InvalidCastException if the object does not implement
			// IConnectionPointContainer.
			this.m_wkConnectionPointContainer = new WeakReference((IConnectionPointContainer) RCWinstance, false);
		}

		public void Dispose()
		{
		    GC.SuppressFinalize(this);
		}
	}
}
