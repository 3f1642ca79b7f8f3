/*
 * Tracks nesting depth through open and close callbacks and gathers characters in c, handing the
 * buffered text to owner: when the outermost "stream" opens (d), when each depth-one child closes
 * (l), and when the outermost closes (s).
 */
namespace nsoftware.core
{
	internal class ipi51al : nsoftware.core.ipi51ak
	{
		private nsoftware.core.ipi51an owner = null;
		private int depth = 0;
		internal nsoftware.core.j2cs.ipi51j c = new nsoftware.core.j2cs.ipi51j();

		/// <summary>
		/// Depth tracking runs only when a non-null owner is given.
		/// </summary>
		public ipi51al(nsoftware.core.ipi51an streamOwner, object state) : base(null, state)
		{
			owner = streamOwner;
		}

		internal override void a(char ch)
		{
			if (c != null)
			{
				c.a(ch);
			}
			base.a(ch);
			// An exception stored in al by the open or close callbacks is thrown on the next
			// character.
			if (al != null)
			{
				throw al;
			}
		}

		public override void a()
		{
			depth = 0;
			base.a();
		}

		public override void a(nsoftware.core.j2cs.ipi51f uri, nsoftware.core.j2cs.ipi51f localName, nsoftware.core.j2cs.ipi51f qualifiedName, bool empty)
		{
			if (owner != null)
			{
				if (depth == 0)
				{
					try
					{
						if (uri.c(nsoftware.core.j2cs.ipi51f.a(h(nsoftware.core.j2cs.ipi51f.a("stream")))) && localName.e("stream"))
						{
							owner.d(c.h());
							c.c(0);
						}
						else
						{
							al = new nsoftware.core.ipi51ah(626);
						}
					}
					catch (nsoftware.core.ipi51aa ex)
					{
						// Only the first error is kept.
						if (al == null)
						{
							al = ex;
						}
					}
				}
				depth++;
			}
		}

		public override void b(nsoftware.core.j2cs.ipi51f uri, nsoftware.core.j2cs.ipi51f localName, nsoftware.core.j2cs.ipi51f qualifiedName, bool empty)
		{
			if (owner != null)
			{
				depth--;
				if (depth == 0)
				{
					try
					{
						if (uri.c(nsoftware.core.j2cs.ipi51f.a(h(nsoftware.core.j2cs.ipi51f.a("stream")))) && localName.e("stream"))
						{
							owner.s(c.h());
							c.c(0);
						}
						else
						{
							al = new nsoftware.core.ipi51ah(626);
						}
					}
					catch (nsoftware.core.ipi51aa ex)
					{
						if (al == null)
						{
							al = ex;
						}
					}
				}
				else if (depth == 1)
				{
					owner.l(c.h());
					c.c(0);
				}
			}
		}
	}
}
