using System;
using System.ComponentModel;

using nsoftware.core;

namespace nsoftware.IPWorksIM {
	/// <summary>
	/// Carries only a position, not the buddy's data. Handlers use it to look up the entry in the
	/// owning component's buddy collections at the time the event runs.
	/// </summary>
	public class JabberBuddyUpdateEventArgs : EventArgs {

		/// <summary>
		/// The index is passed through unchanged. Whether it stays valid after the event depends on
		/// later changes to the list.
		/// </summary>
		internal int _BuddyIdx;
		public int BuddyIdx {
			get {
				int retVal = _BuddyIdx;
				return retVal;
			}
		}

	}
	
	
	/// <summary>
	///   Event fired when the connection and authentication negotiation with the host service is complete.
	/// </summary>
	public class JabberConnectedEventArgs : EventArgs {

		internal int _StatusCode;
		public int StatusCode {
			get {
				int retVal = _StatusCode;
				return retVal;
			}
		}

		internal string _Description;
		public string Description {
			get {
				String retVal = _Description;
				return retVal;
			}
		}

	}
	
	/// <summary>
	///   Event fired when a connection is lost.
	/// </summary>
	public class JabberDisconnectedEventArgs : EventArgs {

		internal int _StatusCode;
		public int StatusCode {
			get {
				int retVal = _StatusCode;
				return retVal;
			}
		}

		internal string _Description;
		public string Description {
			get {
				String retVal = _Description;
				return retVal;
			}
		}

	}
	
	/// <summary>
	///   EVent fired when the server sends a protocol error message.
	/// </summary>
	public class JabberErrorEventArgs : EventArgs {

		internal int _ErrorCode;
		public int ErrorCode {
			get {
				int retVal = _ErrorCode;
				return retVal;
			}
		}

		internal string _Description;
		public string Description {
			get {
				String retVal = _Description;
				return retVal;
			}
		}

	}
	
	/// <summary>
	///   Fired when an IQ stanza is received.
	/// </summary>
	public class JabberIQEventArgs : EventArgs {

		/// <summary>
		/// The stanza arrives as a single string, and this class does no parsing of it.
		/// </summary>
		internal string _Iq;
		public string Iq {
			get {
				String retVal = _Iq;
				return retVal;
			}
		}

	}
	
	/// <summary>
	///   Fired upon a receipt of a message.
	/// </summary>
	public class JabberMessageInEventArgs : EventArgs {

		internal string _JabberId;
		public string JabberId {
			get {
				String retVal = _JabberId;
				return retVal;
			}
		}

		internal string _Message;
		public string Message {
			get {
				String retVal = _Message;
				return retVal;
			}
		}

	}
	
	/// <summary>
	///   Fired for all protocol messages.
	/// </summary>
	public class JabberPITrailEventArgs : EventArgs {

		internal int _Direction;
		public int Direction {
			get {
				int retVal = _Direction;
				return retVal;
			}
		}

		internal string _Pi;
		public string Pi {
			get {
				String retVal = _Pi;
				return retVal;
			}
		}

	}
	
	/// <summary>
	///   A presence notification was received from the server.
	/// </summary>
	public class JabberPresenceEventArgs : EventArgs {

		internal string _JabberId;
		public string JabberId {
			get {
				String retVal = _JabberId;
				return retVal;
			}
		}

		/// <summary>
		/// Passed through as an int, and this class gives the numbers no names. Read it together
		/// with Status, which holds the free-text part of the presence.
		/// </summary>
		internal int _Availability;
		public int Availability {
			get {
				int retVal = _Availability;
				return retVal;
			}
		}

		internal string _Status;
		public string Status {
			get {
				String retVal = _Status;
				return retVal;
			}
		}

	}
	
}
