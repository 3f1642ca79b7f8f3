/*
 * Names nine status values numbered 0 to 8, where msnStatusOnline rather than msnStatusOffline
 * takes 0 and msnStatusOutToLunch takes 8.
 */
namespace nsoftware.IPWorksIM {
	public enum MsnStatus {
		msnStatusOnline = 0,
		msnStatusOffline,
		msnStatusHidden,
		msnStatusIdle,
		msnStatusAway,
		msnStatusBusy,
		msnStatusBeRightBack,
		msnStatusOnThePhone,
		msnStatusOutToLunch
	}
}
