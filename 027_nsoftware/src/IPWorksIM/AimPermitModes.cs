/*
 * Defines five permit modes numbered 0 to 4 in declaration order, from aimPermitAll at 0 to
 * aimPermitBuddies at 4.
 */
namespace nsoftware.IPWorksIM {
	public enum AimPermitModes {
		aimPermitAll = 0,
		aimDenyAll,
		aimPermitSome,
		aimDenySome,
		aimPermitBuddies,
	}
}
