/*
 * Defines five message kinds numbered 0 to 4, from messageTypeNormal at 0 to messageTypeError at
 * 4.
 */
namespace nsoftware.IPWorksIM {
	public enum JabberMessageTypes {
		messageTypeNormal = 0,
		messageTypeChat,
		messageTypeGroupChat,
		messageTypeHeadline,
		messageTypeError,
	}
}
