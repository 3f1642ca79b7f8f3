/*
 * Maps smppVersion50 to 0, smppVersion34 to 1 and smppVersion33 to 2, so values rise as the number
 * in each name falls.
 */
namespace nsoftware.IPWorksIM {
	public enum SmppSMPPVersions {
		smppVersion50 = 0,
		smppVersion34,
		smppVersion33,
    }
}
