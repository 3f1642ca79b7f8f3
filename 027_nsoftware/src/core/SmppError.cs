/*
 * Builds error objects with readable messages for an SMPP client from numeric codes. Local codes
 * 100 to 124 cover problems such as changing connection settings while connected or bad priority,
 * service, recipient and message values. These codes reach the ipi51aa base through the
 * constructors, and the overridden a() picks a fixed text by switching on fq. Numeric status
 * values go through FromStatus instead, which always builds a ProtocolError (200) object and
 * stores a status-specific text in ft. When a() later runs on that object, its 200 case passes a
 * "Protocol error: " prefix together with ft to ipi51f.a, so the two methods are linked only
 * through ft.
 */
using System;
using nsoftware.core.j2cs;


namespace nsoftware.core
{
	/// <summary>
	/// Holds two separate numbering spaces: the public codes given to the base constructor, and the
	/// private Status values that only FromStatus reads.
	/// </summary>
	internal class SmppError : ipi51aa
	{
		/// <summary>
		/// Public codes come in groups. 101 to 105 refuse a settings change while connected, 110 to
		/// 114 reject option values, 120 to 124 reject recipient or message values, and 200 marks a
		/// status carried in ft.
		/// </summary>
		public const int GeneralError = 100;
		public const int UserIdWhileConnected = 101;
		public const int PasswordWhileConnected = 102;
		public const int ServerWhileConnected = 103;
		public const int PortWhileConnected = 104;
		public const int VersionWhileConnected = 105;
		public const int InvalidReceipt = 110;
		public const int UnsupportedVersion = 111;
		public const int InvalidMessagePriority = 112;
		public const int InvalidServiceType = 113;
		public const int InvalidSystemType = 114;
		/// <summary>
		/// a() reports this code with the text "use 0-255", which gives callers the accepted
		/// recipient size range.
		/// </summary>
		public const int UnsupportedRecipientSize = 120;
		public const int InvalidRecipientIndex = 121;
		public const int InvalidRecipientType = 122;
		public const int InvalidMessageMode = 123;
		public const int InvalidMessageType = 124;
		/// <summary>
		/// This is the only code whose text in a() depends on instance data, namely the ft value
		/// that FromStatus fills in.
		/// </summary>
		public const int ProtocolError = 200;
		/// <summary>
		/// In this class the Status constants appear only as case labels in FromStatus. Their
		/// overlap with the public codes therefore causes no clash: FromStatus(100) yields an
		/// object with code 200 and the receiver-temporary text, not a GeneralError.
		/// </summary>
		private const int StatusOk = 0;
		private const int StatusInvalidMessageLength = 1;
		private const int StatusInvalidCommandLength = 2;
		private const int StatusInvalidCommandId = 3;
		private const int StatusInvalidBindStatus = 4;
		private const int StatusAlreadyBound = 5;
		private const int StatusInvalidPriority = 6;
		private const int StatusInvalidRegisteredDelivery = 7;
		private const int StatusSystemError = 8;
		private const int StatusInvalidSourceAddress = 10;
		private const int StatusInvalidDestinationAddress = 11;
		private const int StatusInvalidMessageId = 12;
		private const int StatusBindFailed = 13;
		private const int StatusInvalidPassword = 14;
		private const int StatusInvalidUserId = 15;
		private const int StatusCancelFailed = 17;
		private const int StatusReplaceFailed = 18;
		private const int StatusMessageQueueFull = 19;
		private const int StatusInvalidServiceType = 21;
		/// <summary>
		/// The numbering has gaps, such as 9, 16, 20 and 22 to 50. FromStatus has no case for any
		/// of them, so such a status leaves ft unassigned.
		/// </summary>
		private const int StatusInvalidNumberOfRecipients = 51;
		private const int StatusInvalidDistributionListName = 52;
		private const int StatusInvalidRecipientType = 64;
		private const int StatusInvalidSubmitWithReplace = 66;
		private const int StatusInvalidEsmClass = 67;
		private const int StatusCannotSubmitToDistributionList = 68;
		private const int StatusSubmitFailed = 69;
		private const int StatusInvalidSourceTon = 72;
		private const int StatusInvalidSourceNpi = 73;
		private const int StatusInvalidDestinationTon = 80;
		private const int StatusInvalidDestinationNpi = 81;
		private const int StatusInvalidSystemType = 83;
		private const int StatusInvalidReplaceIfPresent = 84;
		private const int StatusInvalidNumberOfMessages = 85;
		private const int StatusThrottled = 88;
		private const int StatusInvalidScheduledDelivery = 97;
		private const int StatusInvalidExpirationDate = 98;
		private const int StatusInvalidDefaultMessageId = 99;
		private const int StatusReceiverTemporaryError = 100;
		private const int StatusReceiverPermanentError = 101;
		private const int StatusReceiverRejectError = 102;
		private const int StatusQueryFailed = 103;
		/// <summary>
		/// TLV statuses 192 to 196 each get their own text in FromStatus, describing the TLV
		/// problem in more detail than a single combined message would.
		/// </summary>
		private const int StatusTlvError = 192;
		private const int StatusTlvNotAllowed = 193;
		private const int StatusInvalidTlvLength = 194;
		private const int StatusMissingTlv = 195;
		private const int StatusInvalidTlvValue = 196;
		private const int StatusDeliveryFailure = 254;
		private const int StatusUnknownError = 255;
		/// <summary>
		/// Values from 256 up do not fit in one byte, so the status parameter and these constants
		/// must stay int.
		/// </summary>
		private const int StatusServiceTypeUnauthorized = 256;
		private const int StatusOperationProhibited = 257;
		private const int StatusServiceTypeUnavailable = 258;
		private const int StatusServiceTypeDenied = 259;
		private const int StatusInvalidDataCoding = 260;
		private const int StatusInvalidSourceSubunit = 261;
		private const int StatusInvalidDestinationSubunit = 262;
		private const int StatusInvalidBroadcastFrequency = 263;
		private const int StatusInvalidBroadcastAlias = 264;
		private const int StatusInvalidBroadcastAreaFormat = 265;
		private const int StatusInvalidNumberOfBroadcastAreas = 266;
		private const int StatusInvalidBroadcastContentType = 267;
		private const int StatusInvalidBroadcastMessageClass = 268;
		private const int StatusBroadcastFailed = 269;
		private const int StatusBroadcastQueryFailed = 270;
		private const int StatusBroadcastCancelFailed = 271;

		/// <summary>
		/// Defaults to GeneralError, which a() reports through its default branch with the general
		/// unspecified message.
		/// </summary>
		public SmppError() : this(GeneralError)
		{
		}

		/// <summary>
		/// Any int is accepted here, and nothing checks it against the listed codes. An unlisted
		/// value such as 106 still builds, and a() then reports it with the general message.
		/// </summary>
		public SmppError(int A_0) : base(A_0)
		{
		}

		/// <summary>
		/// The case labels repeat the public constant values as literals. If a constant is
		/// renumbered, the matching case must change too, or that code silently falls to the
		/// default text.
		/// </summary>
		public override ipi51f a()
		{
			// The switch has no case for 100, so GeneralError is handled by the default branch
			// together with every unknown value.
			switch (this.fq)
			{
				case 101:
					return (ipi51f.a("You cannot change UserId while connected."));
				case 102:
					return (ipi51f.a("You cannot change Password while connected."));
				case 103:
					return (ipi51f.a("You cannot change SMPPServer while connected."));
				case 104:
					return (ipi51f.a("You cannot change SMPPPort while connected."));
				case 105:
					return (ipi51f.a("You cannot change SMPPVersion while connected."));
				case 110:
					return (ipi51f.a("Invalid MC receipt value."));
				case 111:
					return (ipi51f.a("Unsupported SMPP Version."));
				case 112:
					return (ipi51f.a("Invalid message priority."));
				case 113:
					return (ipi51f.a("Invalid service type."));
				case 114:
					return (ipi51f.a("Invalid system type."));
				case 120:
					return (ipi51f.a("Recipient size unsupported (use 0-255)."));
				case 121:
					return (ipi51f.a("Invalid recipient index."));
				case 122:
					return (ipi51f.a("Invalid recipient type."));
				case 123:
					return (ipi51f.a("Invalid message mode."));
				case 124:
					return (ipi51f.a("Invalid message type."));
				// The prefix and ft go to ipi51f.a together, so the message for a FromStatus
				// object depends on the text chosen there. If ft was never assigned, only the
				// prefix and whatever the base left in ft are used.
				case 200:
					return (ipi51f.a(ipi51f.a("Protocol error: "), this.ft));
				// This branch covers GeneralError (100) and any value without a case, for example
				// 0, 106 or 300.
				default:
					return (ipi51f.a("General unspecifed error."));
			}
		}

		/// <summary>
		/// The code is always ProtocolError, whatever the status, and only ft varies. For example,
		/// FromStatus(88) gives code 200 with the throttled text, and a() then reports "Protocol
		/// error: " followed by that text.
		/// </summary>
		public static SmppError FromStatus(int A_0)
		{
			// The object is created before the switch so that every status, including unlisted
			// ones, returns a non-null error with code 200.
			SmppError error = new SmppError(ProtocolError);
			switch (A_0)
			{
				// Status 0 still produces an error object with code 200. Its ft reads "No error.",
				// so a caller that passes success through here gets a protocol error object
				// describing no error.
				case StatusOk:
					error.ft = ipi51f.a("No error.");
					break;
				case StatusInvalidMessageLength:
					error.ft = ipi51f.a("Message length is invalid.");
					break;
				case StatusInvalidCommandLength:
					error.ft = ipi51f.a("Command length is invalid.");
					break;
				case StatusInvalidCommandId:
					error.ft = ipi51f.a("Command id is invalid.");
					break;
				case StatusInvalidBindStatus:
					error.ft = ipi51f.a("Invalid bind status.");
					break;
				case StatusAlreadyBound:
					error.ft = ipi51f.a("Already bound.");
					break;
				case StatusInvalidPriority:
					error.ft = ipi51f.a("Invalid priority value.");
					break;
				case StatusInvalidRegisteredDelivery:
					error.ft = ipi51f.a("Invalid registered delivery value.");
					break;
				case StatusSystemError:
					error.ft = ipi51f.a("MC error (system unavailable).");
					break;
				case StatusInvalidSourceAddress:
					error.ft = ipi51f.a("Invalid source address.");
					break;
				case StatusInvalidDestinationAddress:
					error.ft = ipi51f.a("Invalid desination address.");
					break;
				// StatusInvalidMessageId and StatusInvalidDefaultMessageId (99) receive the same
				// text, so a reader of ft cannot tell the two statuses apart.
				case StatusInvalidMessageId:
					error.ft = ipi51f.a("Invalid message id.");
					break;
				case StatusBindFailed:
					error.ft = ipi51f.a("Bind operation failed.");
					break;
				case StatusInvalidPassword:
					error.ft = ipi51f.a("Invalid password.");
					break;
				case StatusInvalidUserId:
					error.ft = ipi51f.a("Invalid user id.");
					break;
				case StatusCancelFailed:
					error.ft = ipi51f.a("Cancel operation failed.");
					break;
				case StatusReplaceFailed:
					error.ft = ipi51f.a("Replace operation failed.");
					break;
				case StatusMessageQueueFull:
					error.ft = ipi51f.a("Message queue full.");
					break;
				case StatusInvalidServiceType:
					error.ft = ipi51f.a("Invalid service type.");
					break;
				case StatusInvalidNumberOfRecipients:
					error.ft = ipi51f.a("Invalid number of recipients.");
					break;
				case StatusInvalidDistributionListName:
					error.ft = ipi51f.a("Invalid distribution list name.");
					break;
				case StatusInvalidRecipientType:
					error.ft = ipi51f.a("Invalid recipient type.");
					break;
				case StatusInvalidSubmitWithReplace:
					error.ft = ipi51f.a("Submit with replace option invalid.");
					break;
				case StatusInvalidEsmClass:
					error.ft = ipi51f.a("Invalid esm class.");
					break;
				case StatusCannotSubmitToDistributionList:
					error.ft = ipi51f.a("Cannot submit to distribution list.");
					break;
				case StatusSubmitFailed:
					error.ft = ipi51f.a("Submit operation failed.");
					break;
				case StatusInvalidSourceTon:
					error.ft = ipi51f.a("Invalid source TON (Type Of Number).");
					break;
				case StatusInvalidSourceNpi:
					error.ft = ipi51f.a("Invalid source NPI (Numbering Plan Indicator).");
					break;
				case StatusInvalidDestinationTon:
					error.ft = ipi51f.a("Invalid destination TON (Type Of Number).");
					break;
				case StatusInvalidDestinationNpi:
					error.ft = ipi51f.a("Invalid destination NPI (Numbering Plan Indicator).");
					break;
				// StatusInvalidSystemType and StatusInvalidServiceType reuse the wording of the
				// local codes 114 and 113. The prefix that a() adds for code 200 is what
				// distinguishes a status-based error from the local one.
				case StatusInvalidSystemType:
					error.ft = ipi51f.a("Invalid system type.");
					break;
				case StatusInvalidReplaceIfPresent:
					error.ft = ipi51f.a("Invalid replace if present value.");
					break;
				case StatusInvalidNumberOfMessages:
					error.ft = ipi51f.a("Invalid number of messages.");
					break;
				case StatusThrottled:
					error.ft = ipi51f.a("Message throttled (exceeded message limit).");
					break;
				case StatusInvalidScheduledDelivery:
					error.ft = ipi51f.a("Invalid scheduled delivery value.");
					break;
				case StatusInvalidExpirationDate:
					error.ft = ipi51f.a("Invalid expiration date.");
					break;
				case StatusInvalidDefaultMessageId:
					error.ft = ipi51f.a("Invalid message id.");
					break;
				// Statuses 100 to 102 differ in whether the message should be retried. That hint
				// lives only in the text, so code that needs to decide on a retry must look at the
				// original status value rather than the error code.
				case StatusReceiverTemporaryError:
					error.ft = ipi51f.a("Receiver temporary application error (retry message).");
					break;
				case StatusReceiverPermanentError:
					error.ft = ipi51f.a("Receiver permanent application error (do not retry message).");
					break;
				case StatusReceiverRejectError:
					error.ft = ipi51f.a("Receiver reject errpr (message rejected).");
					break;
				case StatusQueryFailed:
					error.ft = ipi51f.a("Query operation failed.");
					break;
				case StatusTlvError:
					error.ft = ipi51f.a("Error in TLV options.");
					break;
				case StatusTlvNotAllowed:
					error.ft = ipi51f.a("TLV not allowed for this PDU.");
					break;
				case StatusInvalidTlvLength:
					error.ft = ipi51f.a("Invalid TLV length.");
					break;
				case StatusMissingTlv:
					error.ft = ipi51f.a("Missing an expected TLV.");
					break;
				case StatusInvalidTlvValue:
					error.ft = ipi51f.a("Invalid TLV value.");
					break;
				// Statuses 254 and 255 are generic failures, and 255 gets its own "Unknown error."
				// text. An unlisted value does not map to it; it simply leaves ft unassigned.
				case StatusDeliveryFailure:
					error.ft = ipi51f.a("Delivery failure.");
					break;
				case StatusUnknownError:
					error.ft = ipi51f.a("Unknown error.");
					break;
				// Statuses 256 to 271 form the last range handled. Anything above 271, like any
				// other gap, falls through without a default case.
				case StatusServiceTypeUnauthorized:
					error.ft = ipi51f.a("Unauthorized use of service type.");
					break;
				case StatusOperationProhibited:
					error.ft = ipi51f.a("Operation prohibited due to use.");
					break;
				case StatusServiceTypeUnavailable:
					error.ft = ipi51f.a("Service type unavailable.");
					break;
				case StatusServiceTypeDenied:
					error.ft = ipi51f.a("Service type denied due to use.");
					break;
				case StatusInvalidDataCoding:
					error.ft = ipi51f.a("Invalid data coding scheme.");
					break;
				case StatusInvalidSourceSubunit:
					error.ft = ipi51f.a("Invalid source address sub unit.");
					break;
				case StatusInvalidDestinationSubunit:
					error.ft = ipi51f.a("Invalid desination address sub unit.");
					break;
				// The broadcast statuses 263 to 271 each get a distinct text, so the specific
				// broadcast failure stays readable after a() adds its prefix.
				case StatusInvalidBroadcastFrequency:
					error.ft = ipi51f.a("Invalid broadcast frequency interval.");
					break;
				case StatusInvalidBroadcastAlias:
					error.ft = ipi51f.a("Invalid broadcast alias name.");
					break;
				case StatusInvalidBroadcastAreaFormat:
					error.ft = ipi51f.a("Invalid broadcast area format.");
					break;
				case StatusInvalidNumberOfBroadcastAreas:
					error.ft = ipi51f.a("Invalid number of broadcast areas.");
					break;
				case StatusInvalidBroadcastContentType:
					error.ft = ipi51f.a("Invalid broadcast content type.");
					break;
				case StatusInvalidBroadcastMessageClass:
					error.ft = ipi51f.a("Invalid broadcast message class.");
					break;
				case StatusBroadcastFailed:
					error.ft = ipi51f.a("Broadcast operation failed.");
					break;
				case StatusBroadcastQueryFailed:
					error.ft = ipi51f.a("Query broadcast operation failed.");
					break;
				case StatusBroadcastCancelFailed:
					error.ft = ipi51f.a("Cancel broadcast operation failed.");
					break;
			}
			// The error is returned whether or not a case matched. Callers cannot tell from the
			// result alone whether the status was recognized, other than by inspecting ft.
			return error;
		}
	}
}
