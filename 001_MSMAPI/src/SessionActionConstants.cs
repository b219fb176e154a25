/*
 * Action codes for the session control: mapSignOn is 1 and mapSignOff is 2.
 */
using System;
using System.Runtime.InteropServices;

namespace MSMAPI {
	[Guid("20C62CB5-15DA-101B-B9A8-444553540000")]
	public enum SessionActionConstants {
		mapSignOff = 2,
		mapSignOn = 1
	}
}
