/*
 * Names three buddy list kinds with implicit values: aimBuddyListTypePermitted is 0,
 * aimBuddyListTypeDenied is 1 and aimBuddyListTypeBuddies is 2.
 */
namespace nsoftware.IPWorksIM {
	public enum AimBuddyListTypes {
		aimBuddyListTypePermitted = 0,
		aimBuddyListTypeDenied,
		aimBuddyListTypeBuddies,
	}
}
