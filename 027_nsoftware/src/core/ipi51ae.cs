/*
 * Declares two void members, a and b, each taking an int and a nsoftware.core.j2cs.ipi51f; an
 * implementer must supply both.
 */
namespace nsoftware.core {
	internal interface ipi51ae {
		void a( int A_0, nsoftware.core.j2cs.ipi51f A_1 );
		void b( int A_0, nsoftware.core.j2cs.ipi51f A_1 );
	}
}
