/*
 * Names five actions numbered 0 to 4: snppIdle, snppConnect, snppDisconnect, snppSend and
 * snppReset, in that order.
 */
namespace nsoftware.IPWorksIM {
	public enum SnppActions {
		snppIdle = 0,
		snppConnect,
		snppDisconnect,
		snppSend,
		snppReset
	}
}
