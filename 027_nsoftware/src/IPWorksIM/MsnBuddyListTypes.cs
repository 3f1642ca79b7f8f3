/*
 * Defines four list kinds numbered 0 to 3: forward at 0, allow at 1, block at 2 and reverse at 3.
 */
namespace nsoftware.IPWorksIM {
	public enum MsnBuddyListTypes {
		msnBuddyListTypeForward = 0,
		msnBuddyListTypeAllow,
		msnBuddyListTypeBlock,
		msnBuddyListTypeReverse
	}
}
