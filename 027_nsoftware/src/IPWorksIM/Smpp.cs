/*
 * Wraps an SMPP engine object as a designer-friendly .NET component: each property and method
 * forwards to the SmppEngine held in obj, converting strings with JString.Wrap and JString.Unwrap
 * and enums to and from int. Setters and methods catch CoreException and rethrow it as
 * IPWorksIMException, while plain getters call the engine with no such wrapping, so a
 * CoreException from a read reaches the caller unchanged. Calls flow from the caller into obj.
 * Notifications flow back out through the explicit ISmppEvents methods, which turn engine
 * callbacks into the OnConnected, OnDisconnected, OnError and OnPITrail events, raised with this
 * component as sender. The recipient indexers share the same obj, so their reads and writes act on
 * the engine's recipient list directly.
 */
using System;

using System.ComponentModel;
using nsoftware.core;
using nsoftware.core.j2cs;

namespace nsoftware.IPWorksIM
{
	[  
	DefaultEventAttribute("OnPITrail"),
	LicenseProviderAttribute(typeof(nsoftware.IPWorksIM.TCPProvider))
	]
	public sealed partial class Smpp : System.ComponentModel.Component, ISmppEvents
	{
		/// <summary>
		/// Each handler receives the Smpp instance as sender, because the fire methods at the end
		/// of the class pass this rather than the engine.
		/// </summary>
		public delegate void OnErrorHandler(object sender, SmppErrorEventArgs e);
		
		public delegate void OnConnectedHandler(object sender, SmppConnectedEventArgs e);
		
		public delegate void OnDisconnectedHandler(object sender, SmppDisconnectedEventArgs e);
		
		public delegate void OnPITrailHandler(object sender, SmppPITrailEventArgs e);

		//Runtime Events
		[DescriptionAttribute("This event is fired when the server detects an error.")]
		public event OnErrorHandler OnError;
		[DescriptionAttribute("This event is fired after a successful bind operation.")]
		public event OnConnectedHandler OnConnected;
		[DescriptionAttribute("This event is fired when connection to the SMS service is lost.")]
		public event OnDisconnectedHandler OnDisconnected;
		[DescriptionAttribute("This event is fired once for each PDU sent between the client and server.")]
		public event OnPITrailHandler OnPITrail;

		/// <summary>
		/// Engine that holds the component's state; every property, method and indexer in this
		/// class reads or writes through it, and Dispose releases it.
		/// </summary>
		internal SmppEngine obj;

		/// <summary>
		/// These indexers are returned by the RecipientAddress and RecipientType properties, which
		/// create one bound to obj when none is set, and their setters replace them with whatever
		/// the caller assigns, including null.
		/// </summary>
		private RecipientAddressIndexer _RecipientAddress;
		private RecipientTypeIndexer _RecipientType;
		
		/// <summary>
		/// Chains to the one-argument constructor, passing null.
		/// </summary>
		public Smpp() : this(null) {}

#region Dispose

		/// <summary>
		/// Kept so Dispose can release it; it is set to null after disposal, so a later Dispose
		/// call skips it.
		/// </summary>
		private License lob;
		/// <summary>
		/// Releases lob first if it is set, then the engine, then the base Component; the disposing
		/// flag is only passed on to the base, so the engine is released on every path.
		/// </summary>
		override protected void Dispose(bool disposing) 
		  {
		    if (lob != null) 
		    {
		      lob.Dispose();
		      lob = null;
		    }
		    obj.Dispose();
		    base.Dispose(disposing);
		  }

        /// <summary>
        /// Static, so a single lock object is shared by every Smpp instance in the process.
        /// </summary>
        static readonly object licenseManagerLock = new object();

#endregion

#region Properties

		[ParenthesizePropertyNameAttribute(true), EditorAttribute(typeof(AboutTypeEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public string About
		{
			// Always returns an empty string; the value does not come from the engine.
			get
			{
				string retValue;
				retValue = "";
				return retValue;
			}
			// Discards the assigned value, so assignments have no effect.
			set
			{
			}
		}

		/// <summary>
		/// Has no setter, so the bound state can only be observed here;
		/// DefaultValueAttribute(false) is designer metadata and sets nothing on the engine.
		/// </summary>
		[BrowsableAttribute(true), CategoryAttribute("SMPP"), DefaultValueAttribute(false), DescriptionAttribute("This property indicates whether or not the control is bound."), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool Connected
		{
			get
			{
				bool retValue;
				retValue = obj.GetConnected();
				return retValue;
			}
		}

		[BrowsableAttribute(false), CategoryAttribute("Firewall"), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DescriptionAttribute("Used to send other data to firewall.")]
		public byte[] FirewallDataB
		{
			// Both this property and FirewallData read obj.GetFirewallData(), so they are two
			// views of one value; for example, the bytes 0x68 0x69 read back as "hi" through
			// FirewallData.
			get
			{
				byte[] retValue;
				retValue = obj.GetFirewallData();
				return retValue;
			}
			set
			{
				// Writes go through obj cast to IFirewallClient, and a CoreException from that
				// call is rethrown as IPWorksIMException.
				try
				{
					((IFirewallClient)obj).SetFirewallData(value);
				}
				catch (CoreException ex)
				{
					throw new IPWorksIMException(ex);
				}
			}
		}
		[BrowsableAttribute(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DescriptionAttribute("Used to send other data to firewall.")]
		public string FirewallData
		{
			get
			{
				string retValue;
				// Decodes the engine's bytes as UTF-8, and the setter encodes the same way, so
				// assigning "é" stores the two bytes 0xC3 0xA9.
				retValue = j2csUTF8Coder.Decode(obj.GetFirewallData());
				return retValue;
			}
			set
			{
				try
				{
					((IFirewallClient)obj).SetFirewallData(j2csUTF8Coder.Encode(value));
				}
				catch (CoreException ex)
				{
					throw new IPWorksIMException(ex);
				}
			}
		}
		/// <summary>
		/// Unlike the two properties, this overload calls obj.SetFirewallData directly rather than
		/// through IFirewallClient, and it does no checks of offset or length before passing them
		/// on.
		/// </summary>
		public void SetFirewallData(byte[] value, int offset, int length)
		{
			try
			{
				obj.SetFirewallData(value, offset, length);
			}
			catch (CoreException ex)
			{
				throw new IPWorksIMException(ex);
			}
		}

		[BrowsableAttribute(true), CategoryAttribute("Firewall"), DefaultValueAttribute(""), DescriptionAttribute("Name or IP address of firewall (optional).")]
		public string FirewallHost
		{
			get
			{
				string retValue;
				// JString.Unwrap turns the engine's string type into a .NET string; every string
				// property here follows the same pattern of unwrapping on read and wrapping on
				// write.
				retValue = JString.Unwrap(obj.GetFirewallHost());
				return retValue;
			}
			set
			{
				try
				{
					obj.SetFirewallHost(JString.Wrap(value));
				}
				catch (CoreException ex)
				{
					throw new IPWorksIMException(ex);
				}
			}
		}

		[BrowsableAttribute(true), CategoryAttribute("Firewall"), DefaultValueAttribute(""), DescriptionAttribute("A password if authentication is to be used connecting through the firewall.")]
		public string FirewallPassword
		{
			get
			{
				string retValue;
				retValue = JString.Unwrap(obj.GetFirewallPassword());
				return retValue;
			}
			set
			{
				try
				{
					obj.SetFirewallPassword(JString.Wrap(value));
				}
				catch (CoreException ex)
				{
					throw new IPWorksIMException(ex);
				}
			}
		}

		[BrowsableAttribute(true), CategoryAttribute("Firewall"), DefaultValueAttribute(0), DescriptionAttribute("Port of the firewall to connect to.")]
		public int FirewallPort
		{
			get
			{
				int retValue;
				retValue = obj.GetFirewallPort();
				return retValue;
			}
			set
			{
				try
				{
					obj.SetFirewallPort(value);
				}
				catch (CoreException ex)
				{
					throw new IPWorksIMException(ex);
				}
			}
		}

		[BrowsableAttribute(true), CategoryAttribute("Firewall"), DefaultValueAttribute(SmppFirewallTypes.ftNONE), DescriptionAttribute("Determines the type of firewall to connect through.")]
		public SmppFirewallTypes FirewallType
		{
			get
			{
				SmppFirewallTypes retValue;
				// A C# cast from int to an enum does not validate the number, so if the engine
				// returns a value with no named member it comes back as is, for example
				// (SmppFirewallTypes)7.
				retValue = (SmppFirewallTypes)obj.GetFirewallType();
				return retValue;
			}
			set
			{
				try
				{
					// The enum is sent as its underlying int, and no range check happens here
					// before the value reaches the engine.
					obj.SetFirewallType((int)value);
				}
				catch (CoreException ex)
				{
					throw new IPWorksIMException(ex);
				}
			}
		}

		[BrowsableAttribute(true), CategoryAttribute("Firewall"), DefaultValueAttribute(""), DescriptionAttribute("A user name if authentication is to be used connecting through a firewall.")]
		public string FirewallUser
		{
			get
			{
				string retValue;
				retValue = JString.Unwrap(obj.GetFirewallUser());
				return retValue;
			}
			set
			{
				try
				{
					obj.SetFirewallUser(JString.Wrap(value));
				}
				catch (CoreException ex)
				{
					throw new IPWorksIMException(ex);
				}
			}
		}

		[BrowsableAttribute(true), CategoryAttribute("SMPP"), DefaultValueAttribute(""), DescriptionAttribute("This property denotes the validity period of the current message.")]
		public string MessageExpiration
		{
			get
			{
				string retValue;
				retValue = JString.Unwrap(obj.GetMessageExpiration());
				return retValue;
			}
			set
			{
				try
				{
					obj.SetMessageExpiration(JString.Wrap(value));
				}
				catch (CoreException ex)
				{
					throw new IPWorksIMException(ex);
				}
			}
		}

		[BrowsableAttribute(false), CategoryAttribute("SMPP"), DefaultValueAttribute(""), DescriptionAttribute("This is the id of the most recently sent message."), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string MessageId
		{
			// Has no setter; the value is read from the engine on each access.
			get
			{
				string retValue;
				retValue = JString.Unwrap(obj.GetMessageId());
				return retValue;
			}
		}

		/// <summary>
		/// Unlike the other enum properties, this DefaultValueAttribute uses the int 0 rather than
		/// a named member; it only affects designer serialization, not the engine's starting value.
		/// </summary>
		[BrowsableAttribute(true), CategoryAttribute("SMPP"), DefaultValueAttribute(0), DescriptionAttribute("This is the priority level of the current message.")]
		public SmppMessagePriorities MessagePriority
		{
			get
			{
				SmppMessagePriorities retValue;
				retValue = (SmppMessagePriorities)obj.GetMessagePriority();
				return retValue;
			}
			set
			{
				try
				{
					obj.SetMessagePriority((int)value);
				}
				catch (CoreException ex)
				{
					throw new IPWorksIMException(ex);
				}
			}
		}

		[BrowsableAttribute(true), CategoryAttribute("SMPP"), DefaultValueAttribute(""), DescriptionAttribute("This is the user's password.")]
		public string Password
		{
			get
			{
				string retValue;
				retValue = JString.Unwrap(obj.GetPassword());
				return retValue;
			}
			set
			{
				try
				{
					obj.SetPassword(JString.Wrap(value));
				}
				catch (CoreException ex)
				{
					throw new IPWorksIMException(ex);
				}
			}
		}

		[BrowsableAttribute(true), CategoryAttribute("SMPP"), DefaultValueAttribute(""), DescriptionAttribute("This property corresponds to the first recipient in the recipient list.")]
		public string Recipient
		{
			get
			{
				string retValue;
				retValue = JString.Unwrap(obj.GetRecipient());
				return retValue;
			}
			set
			{
				try
				{
					obj.SetRecipient(JString.Wrap(value));
				}
				catch (CoreException ex)
				{
					throw new IPWorksIMException(ex);
				}
			}
		}

		/// <summary>
		/// Lets callers write RecipientAddress[i] to reach one entry through the engine; each
		/// access is forwarded to obj with the index unchanged.
		/// </summary>
		public class RecipientAddressIndexer
		{
			private SmppEngine obj;
			/// <summary>
			/// The public constructor leaves obj unset; only the internal one, used by the
			/// RecipientAddress property, binds an engine.
			/// </summary>
			public RecipientAddressIndexer() {}
			internal RecipientAddressIndexer(SmppEngine obj) { this.obj = obj; }
			public string this[int index]
			{
				get
				{
					try
					{
						// This wrapper does not check the index; a CoreException from the engine
						// surfaces as IPWorksIMException.
						return JString.Unwrap(obj.GetRecipientAddress(index));
					}
					catch (CoreException ex)
					{
						throw new IPWorksIMException(ex);
					}
				}
				set
				{
					try
					{
						obj.SetRecipientAddress(index, JString.Wrap(value));
					}
					catch (CoreException ex)
					{
						throw new IPWorksIMException(ex);
					}
				}
			}
		}

		public RecipientAddressIndexer RecipientAddress
		{
			get
			{
				if (this._RecipientAddress == null) this._RecipientAddress = new RecipientAddressIndexer(obj);
				return this._RecipientAddress;
			}
			set
			{
				this._RecipientAddress = value;
			}
		}

		[BrowsableAttribute(false), CategoryAttribute("SMPP"), DefaultValueAttribute(0), DescriptionAttribute("This value indicates the number of recipients in the recipient list."), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public int RecipientCount
		{
			get
			{
				int retValue;
				retValue = obj.GetRecipientCount();
				return retValue;
			}
			// The count is forwarded to the engine exactly as given, with no bounds check in this
			// wrapper.
			set
			{
				try
				{
					obj.SetRecipientCount(value);
				}
				catch (CoreException ex)
				{
					throw new IPWorksIMException(ex);
				}
			}
		}

		/// <summary>
		/// Same shape as RecipientAddressIndexer, but it converts between SmppRecipientTypes and
		/// int on each read and write.
		/// </summary>
		public class RecipientTypeIndexer
		{
			private SmppEngine obj;
			public RecipientTypeIndexer() {}
			internal RecipientTypeIndexer(SmppEngine obj) { this.obj = obj; }
			public SmppRecipientTypes this[int index]
			{
				get
				{
					try
					{
						// The int from the engine is cast without validation, so an unnamed value
						// passes through as a bare SmppRecipientTypes number.
						return (SmppRecipientTypes)obj.GetRecipientType(index);
					}
					catch (CoreException ex)
					{
						throw new IPWorksIMException(ex);
					}
				}
				set
				{
					try
					{
						obj.SetRecipientType(index, (int)value);
					}
					catch (CoreException ex)
					{
						throw new IPWorksIMException(ex);
					}
				}
			}
		}

		public RecipientTypeIndexer RecipientType
		{
			get
			{
				if (this._RecipientType == null) this._RecipientType = new RecipientTypeIndexer(obj);
				return this._RecipientType;
			}
			set
			{
				this._RecipientType = value;
			}
		}

		[BrowsableAttribute(true), CategoryAttribute("SMPP"), DefaultValueAttribute(""), DescriptionAttribute("This value tells the server when to deliver the current message.")]
		public string ScheduledDelivery
		{
			get
			{
				string retValue;
				retValue = JString.Unwrap(obj.GetScheduledDelivery());
				return retValue;
			}
			set
			{
				try
				{
					obj.SetScheduledDelivery(JString.Wrap(value));
				}
				catch (CoreException ex)
				{
					throw new IPWorksIMException(ex);
				}
			}
		}

		[BrowsableAttribute(true), CategoryAttribute("SMPP"), DefaultValueAttribute(SmppServiceTypes.stDefault), DescriptionAttribute("This indicates the type of service for the current message.")]
		public SmppServiceTypes ServiceType
		{
			get
			{
				SmppServiceTypes retValue;
				retValue = (SmppServiceTypes)obj.GetServiceType();
				return retValue;
			}
			set
			{
				try
				{
					obj.SetServiceType((int)value);
				}
				catch (CoreException ex)
				{
					throw new IPWorksIMException(ex);
				}
			}
		}

		/// <summary>
		/// The 2775 in DefaultValueAttribute is designer metadata only; reads always return
		/// whatever port the engine currently holds.
		/// </summary>
		[BrowsableAttribute(true), CategoryAttribute("SMPP"), DefaultValueAttribute(2775), DescriptionAttribute("This is the port on the SMPP host entity to which the control will connect.")]
		public int SMPPPort
		{
			get
			{
				int retValue;
				retValue = obj.GetSMPPPort();
				return retValue;
			}
			set
			{
				try
				{
					obj.SetSMPPPort(value);
				}
				catch (CoreException ex)
				{
					throw new IPWorksIMException(ex);
				}
			}
		}

		[BrowsableAttribute(true), CategoryAttribute("SMPP"), DefaultValueAttribute(""), DescriptionAttribute("This is the SMPP entity to which the component will connect.")]
		public string SMPPServer
		{
			get
			{
				string retValue;
				retValue = JString.Unwrap(obj.GetSMPPServer());
				return retValue;
			}
			set
			{
				try
				{
					obj.SetSMPPServer(JString.Wrap(value));
				}
				catch (CoreException ex)
				{
					throw new IPWorksIMException(ex);
				}
			}
		}

		[BrowsableAttribute(true), CategoryAttribute("SMPP"), DefaultValueAttribute(SmppSMPPVersions.svVERSION_33), DescriptionAttribute("This is the SMPP version to be used throughout the connection.")]
		public SmppSMPPVersions SMPPVersion
		{
			get
			{
				SmppSMPPVersions retValue;
				retValue = (SmppSMPPVersions)obj.GetSMPPVersion();
				return retValue;
			}
			set
			{
				try
				{
					obj.SetSMPPVersion((int)value);
				}
				catch (CoreException ex)
				{
					throw new IPWorksIMException(ex);
				}
			}
		}

		[BrowsableAttribute(true), CategoryAttribute("SMPP"), DefaultValueAttribute(""), DescriptionAttribute("This is a string representing the type of system during a connection.")]
		public string SystemType
		{
			get
			{
				string retValue;
				retValue = JString.Unwrap(obj.GetSystemType());
				return retValue;
			}
			set
			{
				try
				{
					obj.SetSystemType(JString.Wrap(value));
				}
				catch (CoreException ex)
				{
					throw new IPWorksIMException(ex);
				}
			}
		}

		/// <summary>
		/// The value passes to the engine as an untouched int; this wrapper applies no unit
		/// conversion or range check.
		/// </summary>
		[BrowsableAttribute(true), CategoryAttribute("SMPP"), DefaultValueAttribute(10), DescriptionAttribute("A timeout for the component.")]
		public int Timeout
		{
			get
			{
				int retValue;
				retValue = obj.GetTimeout();
				return retValue;
			}
			set
			{
				try
				{
					obj.SetTimeout(value);
				}
				catch (CoreException ex)
				{
					throw new IPWorksIMException(ex);
				}
			}
		}

		[BrowsableAttribute(true), CategoryAttribute("SMPP"), DefaultValueAttribute(""), DescriptionAttribute("This value is used for identification with the SMPP service.")]
		public string UserId
		{
			get
			{
				string retValue;
				retValue = JString.Unwrap(obj.GetUserId());
				return retValue;
			}
			set
			{
				try
				{
					obj.SetUserId(JString.Wrap(value));
				}
				catch (CoreException ex)
				{
					throw new IPWorksIMException(ex);
				}
			}
		}

#endregion

#region Methods

		/// <summary>
		/// recipientType is a raw int passed straight to the engine, unlike the RecipientType
		/// indexer, which casts from SmppRecipientTypes; the address is wrapped like the other
		/// strings.
		/// </summary>
		public void AddRecipient(int recipientType, string recipientAddress)
		{
			try
			{
				obj.AddRecipient(recipientType, JString.Wrap(recipientAddress));
			}
			catch (CoreException ex)
			{
				throw new IPWorksIMException(ex);
			}
		}

		public void CancelMessage(string messageId)
		{
			try
			{
				obj.CancelMessage(JString.Wrap(messageId));
			}
			catch (CoreException ex)
			{
				throw new IPWorksIMException(ex);
			}
		}

		public void CheckLink()
		{
			try
			{
				obj.CheckLink();
			}
			catch (CoreException ex)
			{
				throw new IPWorksIMException(ex);
			}
		}

		public string CheckMessage(string messageId)
		{
			try
			{
				// The message id is wrapped on the way in, and the engine's answer is unwrapped
				// into a .NET string on the way out.
				return JString.Unwrap(obj.CheckMessage(JString.Wrap(messageId)));
			}
			catch (CoreException ex)
			{
				throw new IPWorksIMException(ex);
			}
		}

		/// <summary>
		/// The two arguments go to the engine directly; this method neither reads nor writes the
		/// UserId and Password properties.
		/// </summary>
		public void Connect(string userId, string password)
		{
			try
			{
				obj.Connect(JString.Wrap(userId), JString.Wrap(password));
			}
			catch (CoreException ex)
			{
				throw new IPWorksIMException(ex);
			}
		}

		public void Disconnect()
		{
			try
			{
				obj.Disconnect();
			}
			catch (CoreException ex)
			{
				throw new IPWorksIMException(ex);
			}
		}

		public void ReplaceMessage(string messageId, string newMessage)
		{
			try
			{
				obj.ReplaceMessage(JString.Wrap(messageId), JString.Wrap(newMessage));
			}
			catch (CoreException ex)
			{
				throw new IPWorksIMException(ex);
			}
		}

		/// <summary>
		/// Both payload and result are raw byte arrays passed without conversion, so no string
		/// encoding is applied in either direction.
		/// </summary>
		public byte[] SendCommand(int commandId, byte[] payload)
		{
			try
			{
				return obj.SendCommand(commandId, payload);
			}
			catch (CoreException ex)
			{
				throw new IPWorksIMException(ex);
			}
		}

		public string SendData(byte[] data)
		{
			try
			{
				// The data bytes go in unconverted, while the engine's result is unwrapped into a
				// .NET string.
				return JString.Unwrap(obj.SendData(data));
			}
			catch (CoreException ex)
			{
				throw new IPWorksIMException(ex);
			}
		}

		public string SendMessage(string message)
		{
			try
			{
				// The returned string is the engine's result unwrapped; this wrapper neither
				// stores it nor compares it with MessageId.
				return JString.Unwrap(obj.SendMessage(JString.Wrap(message)));
			}
			catch (CoreException ex)
			{
				throw new IPWorksIMException(ex);
			}
		}

#endregion

#region Events

		/// <summary>
		/// An explicit interface implementation, so it can be called only through an ISmppEvents
		/// reference; the event args are built only when a handler is attached, so with no
		/// subscribers the callback does nothing.
		/// </summary>
		void ISmppEvents.FireConnected(int statusCode, nsoftware.core.j2cs.JString description)
		{
			if (OnConnected != null)
			{
				SmppConnectedEventArgs e = new SmppConnectedEventArgs();
				e._StatusCode = statusCode;
				e._Description = nsoftware.core.j2cs.JString.Unwrap(description);
				OnConnected(this, e);
			}
		}

		/// <summary>
		/// Follows the same pattern as FireConnected: it checks for subscribers, copies the status
		/// code, unwraps the description and raises the event.
		/// </summary>
		void ISmppEvents.FireDisconnected(int statusCode, nsoftware.core.j2cs.JString description)
		{
			if (OnDisconnected != null)
			{
				SmppDisconnectedEventArgs e = new SmppDisconnectedEventArgs();
				e._StatusCode = statusCode;
				e._Description = nsoftware.core.j2cs.JString.Unwrap(description);
				OnDisconnected(this, e);
			}
		}

		/// <summary>
		/// The error code and description are copied into the args unchanged apart from unwrapping
		/// the string.
		/// </summary>
		void ISmppEvents.FireError(int errorCode, nsoftware.core.j2cs.JString description)
		{
			if (OnError != null)
			{
				SmppErrorEventArgs e = new SmppErrorEventArgs();
				e._ErrorCode = errorCode;
				e._Description = nsoftware.core.j2cs.JString.Unwrap(description);
				OnError(this, e);
			}
		}

		/// <summary>
		/// The PDU array reference is stored directly in the args, so handlers receive the same
		/// array object the engine passed, and direction is forwarded as a plain int.
		/// </summary>
		void ISmppEvents.FirePITrail(int direction, byte[] PDU)
		{
			if (OnPITrail != null)
			{
				SmppPITrailEventArgs e = new SmppPITrailEventArgs();
				e._Direction = direction;
				e._PDUB = PDU;
				OnPITrail(this, e);
			}
		}

#endregion
	}
	
	/// <summary>
	/// The internal fields are filled from within this assembly, and outside code sees only the
	/// read-only properties.
	/// </summary>
	public class SnppErrorEventArgs : System.EventArgs
	{
		internal int _ErrorCode;
		public int ErrorCode {	get { return _ErrorCode; } }
		internal string _Description;
		public string Description {	get { return _Description; } }
		
		public SnppErrorEventArgs() {}		
	}
	
	/// <summary>
	/// Message is held as a string here, whereas FirePITrail fills SmppPITrailEventArgs with the
	/// PDU as bytes through _PDUB.
	/// </summary>
	public class SnppPITrailEventArgs : System.EventArgs
	{
		internal int _Direction;
		public int Direction {	get { return _Direction; } }
		internal string _Message;
		public string Message {	get { return _Message; } }
		
		public SnppPITrailEventArgs() {}		
	}
}
