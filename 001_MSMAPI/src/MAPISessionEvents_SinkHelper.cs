/*
 * Plumbing for the session control's COM events, built the same way as for the message control.
 * The weak reference lets the control be collected while this provider lives. If that happens,
 * Target is null and Init fails.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace MSMAPI {
	[ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
	public sealed class MAPISessionEvents_SinkHelper : MAPISessionEvents
	{
	    public int m_dwCookie;

	    internal MAPISessionEvents_SinkHelper()
	    {
		m_dwCookie = 0;
	    }
	}

	internal sealed partial class MAPISessionEvents_EventProvider : MAPISessionEvents_Event, IDisposable {
		// Fields
		private WeakReference m_wkConnectionPointContainer;
		private ArrayList m_aEventSinkHelpers;
		private IConnectionPoint m_ConnectionPoint;

		// Methods
		private void Init ()
		{
			IConnectionPoint point = null;
			// Only the fixed byte array differs from the message provider. If the control lacks
			// that connection point, FindConnectionPoint throws a COMException.
			Guid iid = new Guid(new byte[] { 0xa2, 0x2c, 0xc6, 0x20, 0xda, 0x15, 0x1b, 0x10, 0xb9, 0xa8, 0x44, 0x45, 0x53, 0x54, 0, 0 });
			((IConnectionPointContainer) this.m_wkConnectionPointContainer.Target).FindConnectionPoint(ref iid, out point);
			this.m_ConnectionPoint = point;
			this.m_aEventSinkHelpers = new ArrayList();
		}

		public MAPISessionEvents_EventProvider (object RCWinstance)
		{
			this.m_wkConnectionPointContainer = new WeakReference((IConnectionPointContainer) RCWinstance, false);
		}
		
		public void Dispose()
		{
		    GC.SuppressFinalize(this);
		}
	}
}
