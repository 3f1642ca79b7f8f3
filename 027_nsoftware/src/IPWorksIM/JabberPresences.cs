/*
 * Names five presence states numbered 0 to 4, with presenceOffline at 0 and presenceDND at 4.
 */
namespace nsoftware.IPWorksIM {
	public enum JabberPresences {
		presenceOffline = 0,
		presenceChat,
		presenceAway,
		presenceXA,
		presenceDND
	}
}
