/*
 * Holds one ipi51f field, rm, that a comparison override tests, plus several other fields
 * initialised to null or zero.
 */
namespace nsoftware.core
{
	internal class ipi51ac : nsoftware.core.j2cs.ipi3534e
	{
		/// <summary>
		/// Compares by rm: another ipi51ac supplies its own rm, a bare ipi51f is used itself; each
		/// passes through ipi51f.a first, and any other type gives false.
		/// </summary>
		public override bool a(object obj)
		{
			if (obj is nsoftware.core.ipi51ac)
			{
				return rm.e(nsoftware.core.j2cs.ipi51f.a(((nsoftware.core.ipi51ac) obj).rm));
			}
			if (obj is nsoftware.core.j2cs.ipi51f)
			{
				return rm.e(nsoftware.core.j2cs.ipi51f.a((nsoftware.core.j2cs.ipi51f) obj));
			}
			return false;
		}

		internal nsoftware.core.j2cs.ipi51f rm = null;
		internal nsoftware.core.j2cs.ipi51f b = null;
		internal int c = 0;
		internal nsoftware.core.j2cs.ipi51f d = null;
		internal nsoftware.core.j2cs.ipi51f e = null;
		internal int f = 0;
		internal nsoftware.core.j2cs.ipi51f g = null;
	}
}
