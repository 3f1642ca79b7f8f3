/*
 * Gives two recipient kinds: smppRecipientTypeNormal is 0 and smppRecipientTypeList is 1.
 */
namespace nsoftware.IPWorksIM {
	public enum SmppRecipientTypes {
		smppRecipientTypeNormal = 0,
		smppRecipientTypeList,
	}
}
