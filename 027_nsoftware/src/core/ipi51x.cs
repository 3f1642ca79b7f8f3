/*
 * Declares twelve void members, eight of them overloads of a, that mostly pair int arguments with
 * j2cs.ipi51f values.
 */
namespace nsoftware.core {
	/// <summary>
	/// Overloads of a share a name but differ in arity, from none up to four j2cs.ipi51f values, so
	/// the int in the first position is the only shared shape for most of them.
	/// </summary>
	internal interface ipi51x {
		void a( int A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void b( int A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void c( int A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void a( int A_0, int A_1, nsoftware.core.j2cs.ipi51f A_2 );
		void a( nsoftware.core.j2cs.ipi51f A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void a( int A_0 );
		void a( int A_0, nsoftware.core.j2cs.ipi51f A_1, nsoftware.core.j2cs.ipi51f A_2, nsoftware.core.j2cs.ipi51f A_3 );
		void a( int A_0, nsoftware.core.j2cs.ipi51f A_1, nsoftware.core.j2cs.ipi51f A_2 );
		void d( int A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void b( int A_0 );
		void a();
		void a( nsoftware.core.j2cs.ipi51f A_0, nsoftware.core.j2cs.ipi51f A_1, nsoftware.core.j2cs.ipi51f A_2, nsoftware.core.j2cs.ipi51f A_3 );
	}
}
