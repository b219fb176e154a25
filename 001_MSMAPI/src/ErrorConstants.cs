/*
 * Error numbers a MAPI control can report, kept as an enum so callers can compare a caught COM
 * error number against a name. Most values sit in the band 32001–32058. A handful of small numbers
 * sit outside that band.
 */
using System;
using System.Runtime.InteropServices;

namespace MSMAPI {
	[Guid("3438EDD0-D90A-11CF-89B4-00AA00688B10")]
	public enum ErrorConstants {
		mpeAccessDenied = 32006,
		mpeActionNotValid = 32055,
		mpeAmbiguousRecipient = 32021,
		mpeAttachmentNotFound = 32011,
		mpeDiskFull = 32004,
		mpeErrorLoadingMAPI = 48,
		mpeFailedOpeningAttachment = 32012,
		mpeFailedWritingAttachment = 32013,
		mpeGetNotSupported = 394,
		mpeInsufficientMemory = 32005,
		mpeInvalidAction = 32052,
		mpeInvalidEditFields = 32024,
		mpeInvalidMessage = 32017,
		mpeInvalidPropertyArrayIndex = 381,
		mpeInvalidPropertyValue = 380,
		mpeInvalidRecipients = 32025,
		mpeInvalidRecipientType = 32015,
		mpeInvalidSession = 32019,
		mpeLoginFailed = 32003,
		/// <summary>
		/// The same number can carry a different name in MAPIErrors: 32050 is mapSessionExist
		/// there. Casting between the two enums keeps the number but not always the meaning.
		/// </summary>
		mpeLogonFailure = 32050,
		mpeMAPIFailure = 32007,
		mpeMAPIMissing = 32048,
		mpeMessageInUse = 32022,
		mpeNetworkFailure = 32023,
		mpeNoAttachments = 32058,
		mpeNoMessageList = 32056,
		mpeNoMessages = 32016,
		mpeNoOriginator = 32054,
		mpeNoRecipients = 32057,
		mpeNoValidSessionID = 32053,
		mpeNotSupported = 32026,
		mpeOutOfMemory = 7,
		mpePropertyIsReadOnly = 32051,
		mpeSetNotSupported = 383,
		mpeTextTooLarge = 32018,
		mpeTooManyFiles = 32009,
		mpeTooManyRecipients = 32010,
		mpeTooManySessions = 32008,
		mpeTypeNotSupported = 32020,
		mpeUnknownRecipient = 32014,
		mpeUnspecifiedFailure = 32002,
		mpeUserAbortedAction = 32027,
		mpeUserCancelled = 32001
	}
}
