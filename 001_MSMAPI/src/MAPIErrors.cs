/*
 * Error numbers for MAPI calls, mostly matching ErrorConstants by value. This enum adds 32000,
 * which ErrorConstants lacks. It has no entry for 32027 or 32048, so Enum.IsDefined returns false
 * for those numbers here.
 */
using System;
using System.Runtime.InteropServices;

namespace MSMAPI {
	[Guid("20C62CB2-15DA-101B-B9A8-444553540000")]
	public enum MAPIErrors {
		mapAccessDenied = 32006,
		mapAmbiguousRecipient = 32021,
		mapAttachmentNotFound = 32011,
		mapAttachmentOpenFailure = 32012,
		mapAttachmentWriteFailure = 32013,
		mapBadRecipType = 32015,
		/// <summary>
		/// Here 32056 is mapControlFailure, but in ErrorConstants the same number is
		/// mpeNoMessageList, so read any given number through one enum only.
		/// </summary>
		mapControlFailure = 32056,
		mapDiskFull = 32004,
		mapFailure = 32002,
		mapGeneralFailure = 32007,
		mapInsufficientMem = 32005,
		mapInvalidBuffer = 32051,
		mapInvalidComposeBufferAction = 32055,
		mapInvalidEditFields = 32024,
		mapInvalidMessage = 32017,
		mapInvalidReadBufferAction = 32052,
		mapInvalidRecipient = 32054,
		mapInvalidRecips = 32025,
		mapInvalidSession = 32019,
		mapLoginFail = 32003,
		mapMessageInUse = 32022,
		mapNetworkFailure = 32023,
		mapNoAttachment = 32058,
		mapNoMessages = 32016,
		mapNoRecipients = 32057,
		mapNoSession = 32053,
		mapNotSupported = 32026,
		mapSessionExist = 32050,
		mapSuccessSuccess = 32000,
		mapTextTooLarge = 32018,
		mapTooManyFiles = 32009,
		mapTooManyRecipients = 32010,
		mapTooManySessions = 32008,
		mapTypeNotSupported = 32020,
		mapUnknownRecipient = 32014,
		mapUserAbort = 32001
	}
}
