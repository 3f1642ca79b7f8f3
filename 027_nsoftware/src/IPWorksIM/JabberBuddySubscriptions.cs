/*
 * Gives five subscription states numbered 0 to 4, from subscriptionNone at 0 to subscriptionRemove
 * at 4.
 */
namespace nsoftware.IPWorksIM {
	public enum JabberBuddySubscriptions {
		subscriptionNone = 0,
		subscriptionTo,
		subscriptionFrom,
		subscriptionBoth,
		subscriptionRemove
	}
}
