/*
 * Exposes instant messaging as a designer-visible component by forwarding every property, indexer
 * and method to the internal ipi51z instance held in obj. Strings are converted through ipi51f.a
 * in both directions, and enums are passed as int casts. Calls that can fail catch ipi51aa and
 * rethrow it wrapped in IPWorksIMException. Inbound notifications arrive through explicit ipi51j
 * implementations, which copy their arguments into the read-only EventArgs classes declared here
 * and raise the matching public event. Buddy list entries are read through small indexer objects
 * bound to the same obj.
 */
using System;
using System.ComponentModel;

using nsoftware.core;
using nsoftware.core.j2cs;

namespace nsoftware.IPWorksIM {
	/// <summary>
	///   Event fired on any change in a Buddy's status.
	/// </summary>
	public class AimBuddyUpdateEventArgs : EventArgs {

		/// <summary>
		/// Aim's ipi51j.a handler sets this before it raises OnBuddyUpdate. The public property is
		/// get-only, so handlers can read the value but cannot change it.
		/// </summary>
		internal string _Buddy;
		public string Buddy {
			get {
				String retVal = _Buddy;
				return retVal;
			}
		}

		internal bool _IsOnline;
		public bool IsOnline {
			get {
				bool retVal = _IsOnline;
				return retVal;
			}
		}

		/// <summary>
		/// Carried as a string here, while AimWarningEventArgs carries its Evilness as an int.
		/// </summary>
		internal string _Evilness;
		public string Evilness {
			get {
				String retVal = _Evilness;
				return retVal;
			}
		}

		internal string _SignonTime;
		public string SignonTime {
			get {
				String retVal = _SignonTime;
				return retVal;
			}
		}

		internal string _IdleTime;
		public string IdleTime {
			get {
				String retVal = _IdleTime;
				return retVal;
			}
		}

		internal string _UC;
		public string UC {
			get {
				String retVal = _UC;
				return retVal;
			}
		}

	}
	
	/// <summary>
	///   Event fired when the connection and authentication negotiation with the host service is complete.
	/// </summary>
	public class AimConnectedEventArgs : EventArgs {

		/// <summary>
		/// Copied unchanged from the statusCode argument of the callback. AimDisconnectedEventArgs
		/// and AimErrorEventArgs use the same int-plus-description shape.
		/// </summary>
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
	///   Event fired when the chat service connection is lost.
	/// </summary>
	public class AimDisconnectedEventArgs : EventArgs {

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
	public class AimErrorEventArgs : EventArgs {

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
	///   Fired upon receipt of a message.
	/// </summary>
	public class AimMessageInEventArgs : EventArgs {

		internal string _Buddy;
		public string Buddy {
			get {
				String retVal = _Buddy;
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
	public class AimPITrailEventArgs : EventArgs {

		/// <summary>
		/// The direction int from ipi51j.d is passed through as is, with no mapping to named
		/// values.
		/// </summary>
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
	///   Fired when this user is warned by another user.
	/// </summary>
	public class AimWarningEventArgs : EventArgs {

		/// <summary>
		/// Unlike the buddy update's Evilness, this value arrives as an int and is stored without
		/// conversion.
		/// </summary>
		internal int _Evilness;
		public int Evilness {
			get {
				int retVal = _Evilness;
				return retVal;
			}
		}

		internal string _Whistleblower;
		public string Whistleblower {
			get {
				String retVal = _Whistleblower;
				return retVal;
			}
		}

	}
	
	/// <summary>
	///   The Aim component is used to send and receive online instant messages using AOL's Instant Messenger protocol.
	/// </summary>
	[LicenseProvider(typeof(TCPProvider))]
	[DefaultEvent("OnWarning")]
	public sealed partial class Aim : System.ComponentModel.Component, ipi51j {

		/// <summary>
		/// Every member of the component reads and writes through this instance. The indexer
		/// objects keep the same reference and call it on each access, so they show obj's current
		/// data rather than a copy taken when they were created.
		/// </summary>
		internal ipi51z obj;

		[ParenthesizePropertyName(true)]
		[Editor(typeof(AboutTypeEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public string About {
			get {
				string retVal = "";
				return retVal;
			}
			set {
			}
		}
	
		[DefaultValue(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Category("AIM")]
		[Description("This is a value indicating whether or not this user is 'Away'.")]
		[Browsable(false)]
		public bool Away {
			// Getters have no try block, so anything obj raises while reading reaches the caller
			// unwrapped.
			get {
				bool retVal = obj.q();
				return retVal;
			}
			set {
				// Setters and methods catch ipi51aa and rethrow it as IPWorksIMException with the
				// original attached, a pattern repeated by every writable member below.
				try {
					obj.a(value);
				} catch (ipi51aa e) {
					throw new IPWorksIMException(e);
				}
			}
		}

		[Category("AIM")]
		[Description("This is the user's away message.")]
		[Browsable(true)]
		[DefaultValue("I'm unavailable at the moment.")]
		public string AwayMessage {
			get {
				// Values from obj are turned into a .NET string by ipi51f.a, and the setter uses
				// the overload taking a string to go the other way.
				string retVal = (ipi51f.a(obj.e()));
				return retVal;
			}
			set {
				try {
					obj.s((ipi51f.a(value)));
				} catch (ipi51aa e) {
					throw new IPWorksIMException(e);
				}
			}
		}

		[Browsable(false)]
		[Category("AIM")]
		[Description("This is the number of buddies in the buddy list.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DefaultValue(0)]
		public int BuddyCount {
			get {
				// Read-only here, because no setter is declared. The value is read from obj.m() on
				// every call and is not cached.
				int retVal = obj.m();
				return retVal;
			}
		}

		/// <summary>
		/// Gives BuddyGroup[i] syntax over obj.e(index). It stores nothing but the obj reference.
		/// </summary>
		public class BuddyGroupIndexer {
			private ipi51z obj;
			/// <summary>
			/// The public parameterless constructor leaves obj unset. Only the internal
			/// constructor, used by the BuddyGroup getter, binds it.
			/// </summary>
			public BuddyGroupIndexer() {}
			internal BuddyGroupIndexer(ipi51z obj) { this.obj = obj; }
	
			public string this[int index] {
				get {
					try {
						return (ipi51f.a(obj.e(index)));
					} catch (ipi51aa e) {
						throw new IPWorksIMException(e);
					}
				}
			}
		}
		private BuddyGroupIndexer _BuddyGroup;		
		public BuddyGroupIndexer BuddyGroup {
			// Builds the indexer on first read and reuses it afterwards. Assigning null makes the
			// next read build a fresh one bound to obj, and assigning another instance makes reads
			// return that instance.
			get { if (_BuddyGroup == null) _BuddyGroup = new BuddyGroupIndexer(obj); return _BuddyGroup; }
			set { _BuddyGroup = value; }
		}

		public class BuddyIdIndexer {
			private ipi51z obj;
			public BuddyIdIndexer() {}
			internal BuddyIdIndexer(ipi51z obj) { this.obj = obj; }
	
			/// <summary>
			/// Reads obj.a(index) on each access and converts the result with ipi51f.a.
			/// </summary>
			public string this[int index] {
				get {
					try {
						return (ipi51f.a(obj.a(index)));
					} catch (ipi51aa e) {
						throw new IPWorksIMException(e);
					}
				}
			}
		}
		private BuddyIdIndexer _BuddyId;		
		public BuddyIdIndexer BuddyId {
			get { if (_BuddyId == null) _BuddyId = new BuddyIdIndexer(obj); return _BuddyId; }
			set { _BuddyId = value; }
		}

		public class BuddyListTypeIndexer {
			private ipi51z obj;
			public BuddyListTypeIndexer() {}
			internal BuddyListTypeIndexer(ipi51z obj) { this.obj = obj; }
	
			public AimBuddyListTypes this[int index] {
				get {
					try {
						// The int from obj.d is cast to AimBuddyListTypes with no range check. A
						// value that matches no member comes back as that bare number in the enum
						// type.
						return (AimBuddyListTypes)(obj.d(index));
					} catch (ipi51aa e) {
						throw new IPWorksIMException(e);
					}
				}
			}
		}
		private BuddyListTypeIndexer _BuddyListType;		
		public BuddyListTypeIndexer BuddyListType {
			get { if (_BuddyListType == null) _BuddyListType = new BuddyListTypeIndexer(obj); return _BuddyListType; }
			set { _BuddyListType = value; }
		}

		public class BuddyScreenNameIndexer {
			private ipi51z obj;
			public BuddyScreenNameIndexer() {}
			internal BuddyScreenNameIndexer(ipi51z obj) { this.obj = obj; }
	
			/// <summary>
			/// Reads obj.b(index) on each access. A failing index is reported as
			/// IPWorksIMException.
			/// </summary>
			public string this[int index] {
				get {
					try {
						return (ipi51f.a(obj.b(index)));
					} catch (ipi51aa e) {
						throw new IPWorksIMException(e);
					}
				}
			}
		}
		private BuddyScreenNameIndexer _BuddyScreenName;		
		public BuddyScreenNameIndexer BuddyScreenName {
			get { if (_BuddyScreenName == null) _BuddyScreenName = new BuddyScreenNameIndexer(obj); return _BuddyScreenName; }
			set { _BuddyScreenName = value; }
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Description("Used to send other data to firewall.")]
		[Browsable(false)]
		[Category("Firewall")]
		public byte[] FirewallDataB {
			get {
				// Byte form of the firewall data. FirewallData reads and writes the same store
				// through obj.a3() and ipi51as.e, so a change made through either property shows
				// up in the other.
				byte[] retVal = obj.a3();
				return retVal;
			}
			set {
				try {
					((ipi51as)obj).e(value);
				} catch (ipi51aa e) {
					throw new IPWorksIMException(e);
				}
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		[Description("Used to send other data to firewall.")]
		public string FirewallData {
			get {
				// The conversion between bytes and text here uses ipi51u.a, not the ipi51f.a used
				// by the other string properties.
				string retVal = (ipi51u.a(obj.a3()));
				return retVal;
			}
			set {
				try {
					((ipi51as)obj).e((ipi51u.a(value)));
				} catch (ipi51aa e) {
					throw new IPWorksIMException(e);
				}
			}
		}

		/// <summary>
		/// Passes the buffer, offset and length to obj.b. This lets a caller hand over part of a
		/// larger array without copying it first. No bounds are checked in this method itself.
		/// </summary>
		public void SetFirewallData(byte[] value, int offset, int length) {

			try {
				obj.b(value, (offset), (length));
			} catch (ipi51aa e) {
				throw new IPWorksIMException(e);
			}
	
		}

		[Browsable(true)]
		[DefaultValue("")]
		[Description("Name or IP address of firewall (optional).")]
		[Category("Firewall")]
		public string FirewallHost {
			get {
				// Like the other string properties, this is converted through ipi51f.a on both
				// read and write.
				string retVal = (ipi51f.a(obj.a5()));
				return retVal;
			}
			set {
				try {
					obj.ac((ipi51f.a(value)));
				} catch (ipi51aa e) {
					throw new IPWorksIMException(e);
				}
			}
		}

		[Description("A password if authentication is to be used connecting through the firewall.")]
		[DefaultValue("")]
		[Category("Firewall")]
		[Browsable(true)]
		public string FirewallPassword {
			get {
				string retVal = (ipi51f.a(obj.a4()));
				return retVal;
			}
			set {
				try {
					obj.y((ipi51f.a(value)));
				} catch (ipi51aa e) {
					throw new IPWorksIMException(e);
				}
			}
		}

		[Description("Port of the firewall to connect to.")]
		[Browsable(true)]
		[DefaultValue(0)]
		[Category("Firewall")]
		public int FirewallPort {
			// The DefaultValue of 0 above only tells the designer which value to leave out of
			// serialization. The actual starting value comes from obj.
			get {
				int retVal = obj.a2();
				return retVal;
			}
			set {
				try {
					obj.r(value);
				} catch (ipi51aa e) {
					throw new IPWorksIMException(e);
				}
			}
		}

		[Category("Firewall")]
		[Description("Determines the type of firewall to connect through.")]
		[Browsable(true)]
		[DefaultValue(0)]
		public AimFirewallTypes FirewallType {
			get {
				// Read as an int from obj.ax() and cast to the enum. The setter casts back to int,
				// so any int value, named or not, reaches obj.t.
				AimFirewallTypes retVal = (AimFirewallTypes)(obj.ax());
				return retVal;
			}
			set {
				try {
					obj.t((((int)value)));
				} catch (ipi51aa e) {
					throw new IPWorksIMException(e);
				}
			}
		}

		[Category("Firewall")]
		[Browsable(true)]
		[DefaultValue("")]
		[Description("A user name if authentication is to be used connecting through a firewall.")]
		public string FirewallUser {
			get {
				string retVal = (ipi51f.a(obj.am()));
				return retVal;
			}
			set {
				try {
					obj.z((ipi51f.a(value)));
				} catch (ipi51aa e) {
					throw new IPWorksIMException(e);
				}
			}
		}

		[Browsable(true)]
		[Category("AIM")]
		[Description("This indicates the component's login status.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DefaultValue(false)]
		public bool Connected {
			get {
				// No setter is declared. The value is obj.u() at the moment of reading.
				bool retVal = obj.u();
				return retVal;
			}
		}

		[Description("This is the port on the instant messaging server.")]
		[Category("AIM")]
		[Browsable(true)]
		[DefaultValue(5190)]
		public int IMPort {
			get {
				// As with the other DefaultValue attributes, 5190 only guides designer
				// serialization and is not assigned by this property.
				int retVal = obj.h();
				return retVal;
			}
			set {
				try {
					obj.f(value);
				} catch (ipi51aa e) {
					throw new IPWorksIMException(e);
				}
			}
		}

		[Category("AIM")]
		[Description("This is the instant messaging server.")]
		[Browsable(true)]
		[DefaultValue("toc.oscar.aol.com")]
		public string IMServer {
			get {
				string retVal = (ipi51f.a(obj.l()));
				return retVal;
			}
			set {
				try {
					obj.k((ipi51f.a(value)));
				} catch (ipi51aa e) {
					throw new IPWorksIMException(e);
				}
			}
		}

		[Description("This is the user's password.")]
		[DefaultValue("")]
		[Browsable(true)]
		[Category("AIM")]
		public string Password {
			get {
				// The password is returned in readable form from obj.i(), converted by ipi51f.a.
				string retVal = (ipi51f.a(obj.i()));
				return retVal;
			}
			set {
				try {
					obj.q((ipi51f.a(value)));
				} catch (ipi51aa e) {
					throw new IPWorksIMException(e);
				}
			}
		}

		[DefaultValue(0)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		[Category("AIM")]
		[Description("This property denotes the user's privacy setting.")]
		public AimPermitModes PermitMode {
			get {
				// The same int-to-enum cast as FirewallType: obj.p() gives the value, and the
				// setter passes (int)value to obj.c without checking it.
				AimPermitModes retVal = (AimPermitModes)(obj.p());
				return retVal;
			}
			set {
				try {
					obj.c((((int)value)));
				} catch (ipi51aa e) {
					throw new IPWorksIMException(e);
				}
			}
		}

		[DefaultValue("")]
		[Description("This is the user's screen name.")]
		[Browsable(true)]
		[Category("AIM")]
		public string ScreenName {
			get {
				// Stored separately from User: ScreenName uses obj.g/obj.h, while User uses
				// obj.o/obj.p.
				string retVal = (ipi51f.a(obj.g()));
				return retVal;
			}
			set {
				try {
					obj.h((ipi51f.a(value)));
				} catch (ipi51aa e) {
					throw new IPWorksIMException(e);
				}
			}
		}

		[Category("AIM")]
		[Description("A timeout for the component.")]
		[DefaultValue(10)]
		[Browsable(true)]
		public int Timeout {
			get {
				// The getter is obj.ab() and the setter is obj.l(int). The attribute default is
				// 10.
				int retVal = obj.ab();
				return retVal;
			}
			set {
				try {
					obj.l(value);
				} catch (ipi51aa e) {
					throw new IPWorksIMException(e);
				}
			}
		}

		[Browsable(true)]
		[DefaultValue("")]
		[Description("This is the user's login ID.")]
		[Category("AIM")]
		public string User {
			get {
				string retVal = (ipi51f.a(obj.o()));
				return retVal;
			}
			set {
				try {
					obj.p((ipi51f.a(value)));
				} catch (ipi51aa e) {
					throw new IPWorksIMException(e);
				}
			}
		}

		[Category("AIM")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Description("This is the user's warning level.")]
		[Browsable(true)]
		[DefaultValue(0)]
		public int WarningLevel {
			get {
				// Read-only, taken from obj.f() each time it is read.
				int retVal = obj.f();
				return retVal;
			}
		}

	
		#region Methods

		public void AddBuddy(string buddy, string list) {
			try {
				// Both the buddy and the list name are converted by ipi51f.a and handed to obj.e.
				// This method applies no other checks or formatting.
				obj.e((ipi51f.a(buddy)), (ipi51f.a(list)));
			} catch (ipi51aa e) {
				throw new IPWorksIMException(e);
			}
		}


		public void AddDenied(string buddy) {
			try {
				// Adds to the denied set through obj.n. RemoveDenied undoes it through obj.m.
				obj.n((ipi51f.a(buddy)));
			} catch (ipi51aa e) {
				throw new IPWorksIMException(e);
			}

		}

		public void AddPermitted(string buddy) {
			try {
				// Adds to the permitted set through obj.o. RemovePermitted undoes it through
				// obj.j.
				obj.o((ipi51f.a(buddy)));
			} catch (ipi51aa e) {
				throw new IPWorksIMException(e);
			}

		}

		public void Connect(string user, string password) {
			try {
				// The credentials go to obj.b as arguments. This method does not itself assign the
				// User or Password properties.
				obj.b((ipi51f.a(user)), (ipi51f.a(password)));
			} catch (ipi51aa e) {
				throw new IPWorksIMException(e);
			}

		}

		public void Disconnect() {
			try {
				// Any ipi51aa raised while disconnecting reaches the caller as IPWorksIMException.
				obj.k();
			} catch (ipi51aa e) {
				throw new IPWorksIMException(e);
			}

		}

		/// <summary>
		///   Processes events from the internal message queue.
		/// </summary>
		public void DoEvents() {
			try {
				// Handlers for the events below run on the thread from which obj calls into
				// ipi51j. This is the call through which obj does its queued work.
				obj.aa();
			} catch (ipi51aa e) {
				throw new IPWorksIMException(e);
			}

		}

		/// <summary>
		///   Attempts to convert an HTML string to Plaintext.
		/// </summary>
		public string HTMLToPlaintext(string messageHTML) {
			try {
				// The argument and the result are each converted by ipi51f.a. The conversion
				// itself happens in obj.r.
				return (ipi51f.a(obj.r((ipi51f.a(messageHTML)))));
			} catch (ipi51aa e) {
				throw new IPWorksIMException(e);
			}

		}

		public void RemoveBuddy(string buddy, string list) {
			try {
				// Takes the same buddy-and-list pair as AddBuddy but forwards it to obj.c.
				obj.c((ipi51f.a(buddy)), (ipi51f.a(list)));
			} catch (ipi51aa e) {
				throw new IPWorksIMException(e);
			}

		}

		public void RemoveDenied(string buddy) {
			try {
				obj.m((ipi51f.a(buddy)));
			} catch (ipi51aa e) {
				throw new IPWorksIMException(e);
			}

		}

		public void RemovePermitted(string buddy) {
			try {
				obj.j((ipi51f.a(buddy)));
			} catch (ipi51aa e) {
				throw new IPWorksIMException(e);
			}

		}

		public void SendCommand(string command) {
			try {
				// The command text is converted and passed to obj.l with no framing added in this
				// method.
				obj.l((ipi51f.a(command)));
			} catch (ipi51aa e) {
				throw new IPWorksIMException(e);
			}

		}

		/// <summary>
		///   Sends an outbound message to a specific buddy.
		/// </summary>
		public void SendMessage(string buddy, string body) {
			try {
				// Buddy and body are converted separately and passed in that order to obj.a.
				obj.a((ipi51f.a(buddy)), (ipi51f.a(body)));
			} catch (ipi51aa e) {
				throw new IPWorksIMException(e);
			}

		}

		/// <summary>
		///   Warns the specified user.
		/// </summary>
		public void Warn(string user) {
			try {
				// Warn and WarnAnonymously take the same argument but call different methods on
				// obj, i and t.
				obj.i((ipi51f.a(user)));
			} catch (ipi51aa e) {
				throw new IPWorksIMException(e);
			}

		}

		/// <summary>
		///   Warns the specified user anonymously.
		/// </summary>
		public void WarnAnonymously(string user) {
			try {
				obj.t((ipi51f.a(user)));
			} catch (ipi51aa e) {
				throw new IPWorksIMException(e);
			}

		}

		#endregion


		#region ipi51j implementations
			
		/// Fired on any change in a Buddy's status.
		[Description("Fired on any change in a Buddy's status.")]
		public event OnBuddyUpdateHandler OnBuddyUpdate;
		public delegate void OnBuddyUpdateHandler(object sender, AimBuddyUpdateEventArgs e);
		/// <summary>
		/// An explicit interface implementation, so obj can call it through ipi51j while it stays
		/// off Aim's public surface. The overloads named a are told apart by their parameter lists.
		/// </summary>
		void ipi51j.a(ipi51f buddy, bool isOnline, ipi51f evilness, ipi51f signonTime, ipi51f idleTime, ipi51f UC) {
			// Checked first, so no EventArgs object is built and no string is converted when
			// nobody has subscribed.
			if (OnBuddyUpdate != null) {

				AimBuddyUpdateEventArgs e = new AimBuddyUpdateEventArgs();
				e._Buddy = (ipi51f.a(buddy));
				e._IsOnline = (isOnline);
				e._Evilness = (ipi51f.a(evilness));
				e._SignonTime = (ipi51f.a(signonTime));
				e._IdleTime = (ipi51f.a(idleTime));
				e._UC = (ipi51f.a(UC));
				// A direct, synchronous delegate call. Every handler finishes before control
				// returns to obj, with this component as the sender.
				OnBuddyUpdate(this, e);

			}
		}
	
		/// Fired when the connection and authentication negotiation with the host service is complete.
		[Description("Fired when the connection and authentication negotiation with the host service is complete.")]
		public event OnConnectedHandler OnConnected;
		public delegate void OnConnectedHandler(object sender, AimConnectedEventArgs e);
		/// <summary>
		/// Takes an int and an ipi51f, a parameter list that also fits the disconnected and error
		/// callbacks. Because the lists match, those callbacks must use the different names b and
		/// c.
		/// </summary>
		void ipi51j.a(int statusCode, ipi51f description) {
			if (OnConnected != null) {

				AimConnectedEventArgs e = new AimConnectedEventArgs();
				e._StatusCode = (statusCode);
				e._Description = (ipi51f.a(description));
				OnConnected(this, e);

			}
		}
	
		/// Fired when the chat service connection is lost.
		[Description("Fired when the chat service connection is lost.")]
		public event OnDisconnectedHandler OnDisconnected;
		public delegate void OnDisconnectedHandler(object sender, AimDisconnectedEventArgs e);
		/// <summary>
		/// The same (int, ipi51f) parameter list as the connected callback, so it is named b to
		/// keep the signatures distinct.
		/// </summary>
		void ipi51j.b(int statusCode, ipi51f description) {
			if (OnDisconnected != null) {

				AimDisconnectedEventArgs e = new AimDisconnectedEventArgs();
				e._StatusCode = (statusCode);
				e._Description = (ipi51f.a(description));
				OnDisconnected(this, e);

			}
		}
	
		/// EVent fired when the server sends a protocol error message.
		[Description("This event is fired when the server sends a protocol error message.")]
		public event OnErrorHandler OnError;
		public delegate void OnErrorHandler(object sender, AimErrorEventArgs e);
		/// <summary>
		/// Named c for the same reason as b. It shares the (int, ipi51f) parameter list.
		/// </summary>
		void ipi51j.c(int errorCode, ipi51f description) {
			if (OnError != null) {

				AimErrorEventArgs e = new AimErrorEventArgs();
				e._ErrorCode = (errorCode);
				e._Description = (ipi51f.a(description));
				OnError(this, e);

			}
		}
	
		/// Fired upon receipt of a message.
		[Description("This event is fired upon receipt of a message.")]
		public event OnMessageInHandler OnMessageIn;
		public delegate void OnMessageInHandler(object sender, AimMessageInEventArgs e);
		/// <summary>
		/// Overloads a by taking two ipi51f values. The buddy and the message are each converted by
		/// ipi51f.a.
		/// </summary>
		void ipi51j.a(ipi51f buddy, ipi51f message) {
			if (OnMessageIn != null) {

				AimMessageInEventArgs e = new AimMessageInEventArgs();
				e._Buddy = (ipi51f.a(buddy));
				e._Message = (ipi51f.a(message));
				OnMessageIn(this, e);

			}
		}
	
		/// Fired for all protocol messages.
		[Description("This event is fired when for all protocol messages.")]
		public event OnPITrailHandler OnPITrail;
		public delegate void OnPITrailHandler(object sender, AimPITrailEventArgs e);
		/// <summary>
		/// The protocol text in pi is converted, while direction is copied unchanged.
		/// </summary>
		void ipi51j.d(int direction, ipi51f pi) {
			if (OnPITrail != null) {

				AimPITrailEventArgs e = new AimPITrailEventArgs();
				e._Direction = (direction);
				e._Pi = (ipi51f.a(pi));
				OnPITrail(this, e);

			}
		}
	
		/// Fires upon a complete information synchronization with the server.
		[Description("This event fires upon a complete information synchronization with the server.")]
		public event OnSyncHandler OnSync;
		public delegate void OnSyncHandler(object sender, AimSyncEventArgs e);
		/// <summary>
		/// The parameterless a overload. The event args it builds carry no data, only the fact that
		/// the notification arrived.
		/// </summary>
		void ipi51j.a() {
			if (OnSync != null) {

				AimSyncEventArgs e = new AimSyncEventArgs();
				OnSync(this, e);

			}
		}
	
		/// Fired when this user is warned by another user.
		[Description("This event is fired when this user is warned by another user.")]
		public event OnWarningHandler OnWarning;
		public delegate void OnWarningHandler(object sender, AimWarningEventArgs e);
		/// <summary>
		/// Named e so it stays separate from the (int, ipi51f) callbacks a, b, c and d that share
		/// its parameter list.
		/// </summary>
		void ipi51j.e(int evilness, ipi51f whistleblower) {
			if (OnWarning != null) {

				AimWarningEventArgs e = new AimWarningEventArgs();
				e._Evilness = (evilness);
				e._Whistleblower = (ipi51f.a(whistleblower));
				OnWarning(this, e);

			}
		}
	
		#endregion
			

		#region Constructor/Destructors

		/// <summary>
		/// A single lock object shared by all Aim instances and created in the static constructor.
		/// </summary>
		static readonly object licenseManagerLock;

		/// <summary>
		/// Runs once, before the type is first used, so licenseManagerLock is set before any
		/// instance exists.
		/// </summary>
		static Aim() { licenseManagerLock = new object(); }

		/// <summary>
		/// Chains to the one-argument constructor, passing null.
		/// </summary>
		public Aim() : this(null) {}

		/// <summary>
		/// Released by Dispose. It is set back to null so the license is disposed at most once.
		/// </summary>
		private System.ComponentModel.License lob;
		/// <summary>
		/// Releases the license first, then obj, and finally lets Component run its own cleanup.
		/// The null check and reset of lob mean a second Dispose call skips the license step.
		/// </summary>
		protected override void Dispose(bool disposing) {
			if (lob != null) {
				lob.Dispose();
				lob = null;
			}
			obj.Dispose();
			base.Dispose(disposing);
		}

		#endregion
	}

}
