/*
 * Holds one static Hashtable, vc, which stays null until other code assigns it.
 */
using System.Collections;
internal class ipi51a {
	internal static Hashtable vc;
}
