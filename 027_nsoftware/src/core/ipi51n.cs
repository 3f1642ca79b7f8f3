/*
 * Declares five void members: a, b and c each take an int and a j2cs.ipi51f, and a also has a byte
 * array with bool form and a parameterless form.
 */
namespace nsoftware.core {
	internal interface ipi51n {
		void a( int A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void a( byte[] A_0, bool A_1 );
		void b( int A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void c( int A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void a();
	}
}
