using System;
namespace nsoftware.IPWorksIM {
	public class JabberSubscriptionRequestEventArgs : EventArgs {
		/// <summary>
		/// Read-only outside the assembly, since only internal code can assign _JabberId.
		/// </summary>
		public string JabberId { get { return _JabberId; } }
		/// <summary>
		/// Handlers can set this value, unlike JabberId.
		/// </summary>
		public bool Accept { get { return _Accept; } set { _Accept = value; } }

		internal string _JabberId;
		internal bool _Accept;
	}
}
