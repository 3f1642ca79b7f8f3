/*
 * Holds two j2cs.ipi51f fields, each set by its own ipi51c.a() call when an instance is built, and
 * an int c that starts at 0.
 */
using nsoftware.core.j2cs;

namespace nsoftware.core {
	internal class ipi51ag {
		internal nsoftware.core.j2cs.ipi51f a = ipi51c.a();
		internal nsoftware.core.j2cs.ipi51f b = ipi51c.a();
		internal int c = 0;
	}
}
