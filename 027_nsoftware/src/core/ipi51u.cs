/*
 * Declares one void member, a, which takes a single int.
 */
namespace nsoftware.core {
	internal interface ipi51u {
		void a( int A_0 );
	}
}
