/*
 * Action codes for the message control, numbered 1 to 15 with no gaps and no repeats. The members
 * are declared alphabetically, not in numeric order.
 */
using System;
using System.Runtime.InteropServices;

namespace MSMAPI {
	[Guid("B54A7431-FC5B-11CF-89BF-00AA00688B10")]
	public enum MessagesActionConstants {
		mapCompose = 6,
		mapCopy = 5,
		mapDelete = 10,
		mapDeleteAttachment = 15,
		mapDeleteRecip = 14,
		mapFetch = 1,
		mapForward = 9,
		mapReply = 7,
		mapReplyAll = 8,
		mapResolveName = 13,
		mapSave = 4,
		mapSend = 3,
		mapSendDialog = 2,
		mapShowAddressBook = 11,
		mapShowRecipDetails = 12
	}
}
