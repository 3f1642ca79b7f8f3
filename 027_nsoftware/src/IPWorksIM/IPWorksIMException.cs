/*
 * Exception that wraps an ipi51aa and takes its Code and Message from it.
 */
using System;
using nsoftware.core;
using nsoftware.core.j2cs;

namespace nsoftware.IPWorksIM {
	/// <summary>
	///   Exception thrown by the component.
	/// </summary>
	[Serializable]
	public class IPWorksIMException : SystemException {
		private ipi51aa ce;

		public int Code {
			// Returns -1 when no ipi51aa is wrapped; the setter ignores its value.
			get { return ce == null ? -1 : ce.d(); }
			set { }
		}
		public override string Message {
			get { return ipi51f.a(ce == null ? new ipi51f("") : ce.a()); }
		}
	}

}
