/*
 * Declares eight void members: four overloads of a plus b, c, d and e, where b through e share the
 * signature of an int and a j2cs.ipi51f.
 */
namespace nsoftware.core {
	/// <summary>
	/// The six-argument a overload takes a bool in the second position, between j2cs.ipi51f values,
	/// so argument order matters to callers.
	/// </summary>
	internal interface ipi51j {
		void a( int A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void b( int A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void a( nsoftware.core.j2cs.ipi51f A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void a();
		void a( nsoftware.core.j2cs.ipi51f A_0, bool A_1, nsoftware.core.j2cs.ipi51f A_2, nsoftware.core.j2cs.ipi51f A_3, nsoftware.core.j2cs.ipi51f A_4, nsoftware.core.j2cs.ipi51f A_5 );
		void c( int A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void d( int A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void e( int A_0, nsoftware.core.j2cs.ipi51f A_1 );
	}
}
