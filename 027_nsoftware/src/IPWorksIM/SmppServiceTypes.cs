/*
 * Lists eight service kinds numbered 0 to 7, with smppServiceDefault at 0 and smppServiceCBS at 7.
 */
namespace nsoftware.IPWorksIM {
	public enum SmppServiceTypes {
		smppServiceDefault = 0,
		smppServiceCMT,
		smppServiceCPT,
		smppServiceVMN,
		smppServiceVMA,
		smppServiceWAP,
		smppServiceUSSD,
		smppServiceCBS,
	}
}
