/*
 * Declares ten void members, seven of them overloads of a, whose parameters name
 * nsoftware.core.j2cs.ipi51f, a type in another namespace.
 */
namespace nsoftware.core {
	/// <summary>
	/// Fully qualified names bind to the j2cs type, not to this interface, so changing these
	/// members does not change their parameter types; the parameterless a() and a(int) are the only
	/// overloads with no ipi51f argument.
	/// </summary>
	internal interface ipi51f {
		void a( int A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void b( int A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void c( int A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void d( int A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void a( nsoftware.core.j2cs.ipi51f A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void a( nsoftware.core.j2cs.ipi51f A_0 );
		void a( nsoftware.core.j2cs.ipi51f A_0, int A_1, nsoftware.core.j2cs.ipi51f A_2 );
		void a( nsoftware.core.j2cs.ipi51f A_0, bool[] A_1 );
		void a();
		void a( int A_0 );
	}
}
