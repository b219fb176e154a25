/*
 * Fixed integer codes 0, 1 and 2 that name attachment kinds and are exposed to COM.
 */
using System;
using System.Runtime.InteropServices;

namespace MSMAPI {
	[Guid("20C62CB4-15DA-101B-B9A8-444553540000")]
	public enum AttachTypeConstants {
		mapData = 0,
		mapEOLE = 1,
		mapSOLE = 2
	}
}
