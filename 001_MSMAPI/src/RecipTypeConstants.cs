/*
 * Recipient list codes 0 to 3, running from mapOrigList to mapBccList.
 */
using System;
using System.Runtime.InteropServices;

namespace MSMAPI {
	[Guid("20C62CB3-15DA-101B-B9A8-444553540000")]
	public enum RecipTypeConstants {
		mapBccList = 3,
		mapCcList = 2,
		mapOrigList = 0,
		mapToList = 1
	}
}
