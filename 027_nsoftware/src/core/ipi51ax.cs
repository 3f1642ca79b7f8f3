/*
 * Declares four void members: a, b and c, which each take an int and a j2cs.ipi51f, and an a
 * overload that takes an int and a byte array.
 */
namespace nsoftware.core {
	internal interface ipi51ax {
		void a( int A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void b( int A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void c( int A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void a( int A_0, byte[] A_1 );
	}
}
