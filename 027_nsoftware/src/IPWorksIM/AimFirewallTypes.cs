/*
 * Lists four firewall choices numbered 0 to 3: fwNone, fwTunnel, fwSOCKS4 and fwSOCKS5, the same
 * numbering as the other firewall enums here.
 */
namespace nsoftware.IPWorksIM {
	public enum AimFirewallTypes {
		fwNone = 0,
		fwTunnel,
		fwSOCKS4,
		fwSOCKS5,
	}
}
