/*
 * Codes that choose what a delete removes: message 0, recipient 1, attachment 2.
 */
using System;
using System.Runtime.InteropServices;

namespace MSMAPI {
	[Guid("20C62CB1-15DA-101B-B9A8-444553540000")]
	public enum DeleteConstants {
		mapAttachmentDelete = 2,
		mapMessageDelete = 0,
		mapRecipientDelete = 1
	}
}
