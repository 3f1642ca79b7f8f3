/*
 * Declares twelve void members with no bodies and no return values: six overloads of a, three of
 * b, and one each of c, d and e.
 */
namespace nsoftware.core {
	/// <summary>
	/// The overloads of a and of b differ only by parameter count and types, so callers pick one by
	/// the arguments they pass; for example, a(byte[]) and a(j2cs.ipi51f) share a name but take
	/// different input, and the bool in the two four-argument forms is the only non-ipi51f value
	/// there.
	/// </summary>
	internal interface ipi51ai {
		void a( byte[] A_0 );
		void a( nsoftware.core.j2cs.ipi51f A_0 );
		void a( nsoftware.core.j2cs.ipi51f A_0, nsoftware.core.j2cs.ipi51f A_1, nsoftware.core.j2cs.ipi51f A_2, bool A_3 );
		void b( nsoftware.core.j2cs.ipi51f A_0 );
		void a( int A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void a( nsoftware.core.j2cs.ipi51f A_0, nsoftware.core.j2cs.ipi51f[] A_1 );
		void c( nsoftware.core.j2cs.ipi51f A_0 );
		void d( nsoftware.core.j2cs.ipi51f A_0 );
		void e( nsoftware.core.j2cs.ipi51f A_0 );
		void a( nsoftware.core.j2cs.ipi51f A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void b( nsoftware.core.j2cs.ipi51f A_0, nsoftware.core.j2cs.ipi51f A_1, nsoftware.core.j2cs.ipi51f A_2, bool A_3 );
		void b( nsoftware.core.j2cs.ipi51f A_0, nsoftware.core.j2cs.ipi51f A_1 );
	}
}
