using System;
using System.Runtime;
using System.ComponentModel;
using nsoftware.core;
using nsoftware.core.j2cs;
using System.Drawing.Design;
using System.Runtime.CompilerServices;
namespace nsoftware.IPWorksIM {

  // ***********************************************************************************
  public class SmppConnectedEventArgs : EventArgs {

    #pragma warning disable 1591

    /// <summary>
    /// This is internal so the library can fill it in; callers can only read it through StatusCode.
    /// </summary>
    internal int _StatusCode;
    public int StatusCode {
      get { int retVal = _StatusCode;
        return retVal; }
    }
    internal string _Description;
    public string Description {
      get { string retVal = _Description;
        return retVal; }
    }

    #pragma warning restore 1591

  }

  // ***********************************************************************************
  public class SmppDisconnectedEventArgs : EventArgs {

    #pragma warning disable 1591

    internal int _StatusCode;
    public int StatusCode {
      get { int retVal = _StatusCode;
        return retVal; }
    }
    internal string _Description;
    public string Description {
      get { string retVal = _Description;
        return retVal; }
    }

    #pragma warning restore 1591

  }

  // ***********************************************************************************
  public class SmppErrorEventArgs : EventArgs {

    #pragma warning disable 1591

    internal int _ErrorCode;
    public int ErrorCode {
      get { int retVal = _ErrorCode;
        return retVal; }
    }
    internal string _Description;
    public string Description {
      get { string retVal = _Description;
        return retVal; }
    }

    #pragma warning restore 1591

  }

  // ***********************************************************************************
  public class SmppPITrailEventArgs : EventArgs {

    #pragma warning disable 1591

    internal int _Direction;
    public int Direction {
      get { int retVal = _Direction;
        return retVal; }
    }
    /// <summary>
    /// The raw PDU bytes are kept as they are; the PDU property converts them to text on request.
    /// </summary>
    internal byte[] _PDUB;
    public byte[] PDUB {
      // Returns the stored array itself rather than a copy, so a handler that changes its bytes
      // changes what later readers see.
      get { byte[] retVal = _PDUB;
        return retVal; }
    }
    public string PDU {
      // Converts the byte form on every read, so PDU always matches whatever PDUB currently holds.
      get { string retVal = ipi51u.a(PDUB); return retVal; }
    }

    #pragma warning restore 1591

  }

  // ***********************************************************************************
  [
    LicenseProvider(typeof(nsoftware.IPWorksIM.TCPProvider))
  ] 
  [DefaultEvent("OnSync")]
  public sealed partial class Msn : System.ComponentModel.Component, ipi51x {
    /// <summary>
    /// Every method and property forwards to this object, so it must be set before any member is
    /// used.
    /// </summary>
    internal ipi51ab obj = null;

    // methods

    /// <summary>Adds a user to the buddy list. (Adds the user to the forward list and optionally to other groups.)</summary>
    public void Add(string user, string groupId) {
      // Each wrapper turns the inner exception type into IPWorksIMException, so callers only ever
      // need to catch that one type.
      try {
        // Both strings are converted before the call, and groupId is passed even when the caller
        // leaves it empty.
        obj.d(ipi51f.a(user), ipi51f.a(groupId)); // string
      }
      catch (ipi51aa e) {
        throw new IPWorksIMException(e);
      }
    }

    /// <summary>Allows messages to be received from the user being blocked.</summary>
    public void Allow(string user) {
      try {
        obj.f(ipi51f.a(user)); // string
      }
      catch (ipi51aa e) {
        throw new IPWorksIMException(e);
      }
    }

    /// <summary>Keeps messages from the specified user from getting through.</summary>
    public void Block(string user) {
      try {
        obj.g(ipi51f.a(user)); // string
      }
      catch (ipi51aa e) {
        throw new IPWorksIMException(e);
      }
    }

    /// <summary>Logs on to the MSN messaging service using the provided user and password.</summary>
    public void Connect(string user, string password) {
      try {
        // The user and password given here are passed straight to the call, not read from the User
        // and Password properties.
        obj.a(ipi51f.a(user), ipi51f.a(password)); // string
      }
      catch (ipi51aa e) {
        throw new IPWorksIMException(e);
      }
    }

    /// <summary>Closes the connection with the instant messaging server.</summary>
    public void Disconnect() {
      try {
        obj.k();
      }
      catch (ipi51aa e) {
        throw new IPWorksIMException(e);
      }
    }

    /// <summary>Processes events from the internal message queue.</summary>
    public void DoEvents() {
      try {
        // Queued events are raised during this call, on the thread that calls it.
        obj.aa();
      }
      catch (ipi51aa e) {
        throw new IPWorksIMException(e);
      }
    }

    /// <summary>Invites a user to a messaging session.</summary>
    public void InviteUser(int sessionId, string user) {
      try {
        // sessionId has to name a session that is already open, such as one reported by
        // OnNewSession.
        obj.c(sessionId, ipi51f.a(user)); // string
      }
      catch (ipi51aa e) {
        throw new IPWorksIMException(e);
      }
    }

    /// <summary>Leaves a messaging session.</summary>
    public void PartSession(int sessionId) {
      try {
        obj.k(sessionId);
      }
      catch (ipi51aa e) {
        throw new IPWorksIMException(e);
      }
    }

    /// <summary>Removes a user from the buddy list. (Removes the user from the forward list and optionally from other groups.)</summary>
    public void Remove(string user, string groupId) {
      try {
        obj.c(ipi51f.a(user), ipi51f.a(groupId)); // string
      }
      catch (ipi51aa e) {
        throw new IPWorksIMException(e);
      }
    }

    /// <summary>Requests that a new message session be opened.</summary>
    public void RequestNewSession() {
      try {
        // No session id comes back from this call; the new id arrives later through OnNewSession.
        obj.n();
      }
      catch (ipi51aa e) {
        throw new IPWorksIMException(e);
      }
    }

    /// <summary>Sends a command to the MSN server.</summary>
    public void SendCommand(string command) {
      try {
        // The command text is forwarded exactly as given, with no checking of its content.
        obj.k(ipi51f.a(command)); // string
      }
      catch (ipi51aa e) {
        throw new IPWorksIMException(e);
      }
    }

    /// <summary>Sends a message in a chat session.</summary>
    public void SendMessage(int sessionId, string body) {
      try {
        // The body is converted to the inner string form before it is sent on the chosen session.
        obj.b(sessionId, ipi51f.a(body)); // string
      }
      catch (ipi51aa e) {
        throw new IPWorksIMException(e);
      }
    }

    /// <summary>Performs a synchronization of the buddy lists with the server.</summary>
    public void Sync() {
      try {
        // Completion is reported later by OnSync, not by this method returning.
        obj.f();
      }
      catch (ipi51aa e) {
        throw new IPWorksIMException(e);
      }
    }


    // events

    /// <summary>This event is fired when a listed user's status changes.</summary>
    [DescriptionAttribute("This event is fired when a listed user's status changes.")]
    public event OnBuddyUpdateHandler OnBuddyUpdate;
    public delegate void OnBuddyUpdateHandler(object sender, MsnBuddyUpdateEventArgs e);

    /// <summary>This event is fired upon login completion.</summary>
    [DescriptionAttribute("This event is fired upon login completion.")]
    public event OnConnectedHandler OnConnected;
    public delegate void OnConnectedHandler(object sender, MsnConnectedEventArgs e);

    /// <summary>This event is fired upon disconnection from the IMServer .</summary>
    [DescriptionAttribute("This event is fired upon disconnection from the IMServer .")]
    public event OnDisconnectedHandler OnDisconnected;
    public delegate void OnDisconnectedHandler(object sender, MsnDisconnectedEventArgs e);

    /// <summary>This event is fired when the client leaves a chat session.</summary>
    [DescriptionAttribute("This event is fired when the client leaves a chat session.")]
    public event OnEndSessionHandler OnEndSession;
    public delegate void OnEndSessionHandler(object sender, MsnEndSessionEventArgs e);

    /// <summary>This event is fired when the server sends a protocol error message.</summary>
    [DescriptionAttribute("This event is fired when the server sends a protocol error message.")]
    public event OnErrorHandler OnError;
    public delegate void OnErrorHandler(object sender, MsnErrorEventArgs e);

    /// <summary>This event is fired upon reception of a message.</summary>
    [DescriptionAttribute("This event is fired upon reception of a message.")]
    public event OnMessageInHandler OnMessageIn;
    public delegate void OnMessageInHandler(object sender, MsnMessageInEventArgs e);

    /// <summary>This event is fired when a user changes screen names.</summary>
    [DescriptionAttribute("This event is fired when a user changes screen names.")]
    public event OnNameChangeHandler OnNameChange;
    public delegate void OnNameChangeHandler(object sender, MsnNameChangeEventArgs e);

    /// <summary>This event fires when a new message session has begun.</summary>
    [DescriptionAttribute("This event fires when a new message session has begun.")]
    public event OnNewSessionHandler OnNewSession;
    public delegate void OnNewSessionHandler(object sender, MsnNewSessionEventArgs e);

    /// <summary>This event is fired for all protocol messages.</summary>
    [DescriptionAttribute("This event is fired for all protocol messages.")]
    public event OnPITrailHandler OnPITrail;
    public delegate void OnPITrailHandler(object sender, MsnPITrailEventArgs e);

    /// <summary>This event is fired when a user joins a chat session.</summary>
    [DescriptionAttribute("This event is fired when a user joins a chat session.")]
    public event OnSessionJoinHandler OnSessionJoin;
    public delegate void OnSessionJoinHandler(object sender, MsnSessionJoinEventArgs e);

    /// <summary>This event is fired when a user leaves a chat session.</summary>
    [DescriptionAttribute("This event is fired when a user leaves a chat session.")]
    public event OnSessionLeaveHandler OnSessionLeave;
    public delegate void OnSessionLeaveHandler(object sender, MsnSessionLeaveEventArgs e);

    /// <summary>This event fires upon a complete information synchronization with the server.</summary>
    [DescriptionAttribute("This event fires upon a complete information synchronization with the server.")]
    public event OnSyncHandler OnSync;
    public delegate void OnSyncHandler(object sender, MsnSyncEventArgs e);

    #region ipi51x implementation
    /// <summary>
    /// Each callback builds its event args only when a handler is attached; with no subscriber the
    /// data is dropped.
    /// </summary>
    void ipi51x.a(ipi51f user, ipi51f screenName, ipi51f statusCode, ipi51f status) {
      if (OnBuddyUpdate != null) {
        MsnBuddyUpdateEventArgs e = new MsnBuddyUpdateEventArgs();
        e._User = ipi51f.a(user); // string
        e._ScreenName = ipi51f.a(screenName); // string
        // The buddy status code is carried as a string here, while the connect and disconnect
        // callbacks use an int.
        e._StatusCode = ipi51f.a(statusCode); // string
        e._Status = ipi51f.a(status); // string
        // The handler runs on the thread that raised the callback, and its exceptions are not
        // caught here.
        OnBuddyUpdate(this, e);
      }
      return;
    }

    /// <summary>
    /// This callback and ipi51x.b below share a signature and differ only by name, so connect and
    /// disconnect are told apart by which one is called.
    /// </summary>
    void ipi51x.a(int statusCode, ipi51f description) {
      if (OnConnected != null) {
        MsnConnectedEventArgs e = new MsnConnectedEventArgs();
        e._StatusCode = statusCode; // int
        e._Description = ipi51f.a(description); // string
        OnConnected(this, e);
      }
      return;
    }

    void ipi51x.b(int statusCode, ipi51f description) {
      if (OnDisconnected != null) {
        MsnDisconnectedEventArgs e = new MsnDisconnectedEventArgs();
        e._StatusCode = statusCode; // int
        e._Description = ipi51f.a(description); // string
        OnDisconnected(this, e);
      }
      return;
    }

    /// <summary>
    /// Only the session id is reported; nothing says who ended the session.
    /// </summary>
    void ipi51x.b(int sessionId) {
      if (OnEndSession != null) {
        MsnEndSessionEventArgs e = new MsnEndSessionEventArgs();
        e._SessionId = sessionId; // int
        OnEndSession(this, e);
      }
      return;
    }

    /// <summary>
    /// Protocol errors reported here do not throw; they reach the caller only through OnError.
    /// </summary>
    void ipi51x.c(int errorCode, ipi51f description) {
      if (OnError != null) {
        MsnErrorEventArgs e = new MsnErrorEventArgs();
        e._ErrorCode = errorCode; // int
        e._Description = ipi51f.a(description); // string
        OnError(this, e);
      }
      return;
    }

    void ipi51x.a(int sessionId, ipi51f sender, ipi51f senderName, ipi51f message) {
      if (OnMessageIn != null) {
        MsnMessageInEventArgs e = new MsnMessageInEventArgs();
        e._SessionId = sessionId; // int
        e._Sender = ipi51f.a(sender); // string
        e._SenderName = ipi51f.a(senderName); // string
        e._Message = ipi51f.a(message); // string
        OnMessageIn(this, e);
      }
      return;
    }

    void ipi51x.a(ipi51f user, ipi51f screenName) {
      if (OnNameChange != null) {
        MsnNameChangeEventArgs e = new MsnNameChangeEventArgs();
        e._User = ipi51f.a(user); // string
        e._ScreenName = ipi51f.a(screenName); // string
        OnNameChange(this, e);
      }
      return;
    }

    void ipi51x.a(int sessionId) {
      if (OnNewSession != null) {
        MsnNewSessionEventArgs e = new MsnNewSessionEventArgs();
        e._SessionId = sessionId; // int
        OnNewSession(this, e);
      }
      return;
    }

    /// <summary>
    /// The protocol text is converted to a string, unlike the SMPP trail args, which keep raw
    /// bytes.
    /// </summary>
    void ipi51x.a(int sessionId, int direction, ipi51f pi) {
      if (OnPITrail != null) {
        MsnPITrailEventArgs e = new MsnPITrailEventArgs();
        e._SessionId = sessionId; // int
        e._Direction = direction; // int
        e._Pi = ipi51f.a(pi); // string
        OnPITrail(this, e);
      }
      return;
    }

    void ipi51x.a(int sessionId, ipi51f user, ipi51f userName) {
      if (OnSessionJoin != null) {
        MsnSessionJoinEventArgs e = new MsnSessionJoinEventArgs();
        e._SessionId = sessionId; // int
        e._User = ipi51f.a(user); // string
        e._UserName = ipi51f.a(userName); // string
        OnSessionJoin(this, e);
      }
      return;
    }

    void ipi51x.d(int sessionId, ipi51f user) {
      if (OnSessionLeave != null) {
        MsnSessionLeaveEventArgs e = new MsnSessionLeaveEventArgs();
        e._SessionId = sessionId; // int
        e._User = ipi51f.a(user); // string
        OnSessionLeave(this, e);
      }
      return;
    }

    /// <summary>
    /// Sync carries no data; callers read the buddy properties after it fires.
    /// </summary>
    void ipi51x.a() {
      if (OnSync != null) {
        MsnSyncEventArgs e = new MsnSyncEventArgs();
        OnSync(this, e);
      }
      return;
    }

    #endregion

    // properties

    /// <summary>This is the number of buddies in the buddy list.</summary>
    [
      BrowsableAttribute(false),
      CategoryAttribute("MSN"),
      DefaultValueAttribute(0),
      DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden),
      DescriptionAttribute("This is the number of buddies in the buddy list.")
    ]
    public int BuddyCount {
      // Read from obj on each access and never cached, so the value can change after Sync or buddy
      // events.
      get { int retVal__ = obj.o(); return retVal__; }
    }

    /// <summary>Gives the group for the given contact in the buddy list.</summary>
    public class BuddyGroupIndexer {
      private ipi51ab obj = null;
      public BuddyGroupIndexer() {}
      internal BuddyGroupIndexer(ipi51ab obj) { this.obj = obj; }

      /// <summary>Gives the group for the given contact in the buddy list.</summary>
      public string this[int index] {
        // index is passed on without a range check; an out-of-range value surfaces as
        // IPWorksIMException if the inner call throws ipi51aa.
        get { try { return ipi51f.a(obj.e(index)); }
          catch (ipi51aa e) {
            throw new IPWorksIMException(e);
          }
        }
      }
    }
    /// <summary>
    /// The indexer properties have public setters, so callers can replace or null them.
    /// </summary>
    BuddyGroupIndexer _BuddyGroup;
    /// <summary>Gives the group for the given contact in the buddy list.</summary>
    public BuddyGroupIndexer BuddyGroup {
      get { if (_BuddyGroup == null) _BuddyGroup = new BuddyGroupIndexer(obj); return _BuddyGroup; }
      set { _BuddyGroup = value; }
    }

    /// <summary>Retrieves the user e-mail address for the given contact in the buddy list.</summary>
    public class BuddyIdIndexer {
      private ipi51ab obj = null;
      public BuddyIdIndexer() {}
      internal BuddyIdIndexer(ipi51ab obj) { this.obj = obj; }

      /// <summary>Retrieves the user e-mail address for the given contact in the buddy list.</summary>
      public string this[int index] {
        get { try { return ipi51f.a(obj.d(index)); }
          catch (ipi51aa e) {
            throw new IPWorksIMException(e);
          }
        }
      }
    }
    BuddyIdIndexer _BuddyId;
    /// <summary>Retrieves the user e-mail address for the given contact in the buddy list.</summary>
    public BuddyIdIndexer BuddyId {
      get { if (_BuddyId == null) _BuddyId = new BuddyIdIndexer(obj); return _BuddyId; }
      set { _BuddyId = value; }
    }

    /// <summary>The list type for the given user in the buddy list.</summary>
    public class BuddyListTypeIndexer {
      private ipi51ab obj = null;
      public BuddyListTypeIndexer() {}
      internal BuddyListTypeIndexer(ipi51ab obj) { this.obj = obj; }

      /// <summary>The list type for the given user in the buddy list.</summary>
      public MsnBuddyListTypes this[int index] {
        // The raw int is cast to the enum without a check, so values outside the defined members
        // pass through unchanged.
        get { try { return (MsnBuddyListTypes) obj.j(index); }
          catch (ipi51aa e) {
            throw new IPWorksIMException(e);
          }
        }
      }
    }
    BuddyListTypeIndexer _BuddyListType;
    /// <summary>The list type for the given user in the buddy list.</summary>
    public BuddyListTypeIndexer BuddyListType {
      get { if (_BuddyListType == null) _BuddyListType = new BuddyListTypeIndexer(obj); return _BuddyListType; }
      set { _BuddyListType = value; }
    }

    /// <summary>This is the last known, server-accepted version of the buddy list.</summary>
    [
      BrowsableAttribute(false),
      CategoryAttribute("MSN"),
      DefaultValueAttribute(0),
      DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden),
      DescriptionAttribute("This is the last known, server-accepted version of the buddy list.")
    ]
    public int BuddyListVersion {
      // This is read-only here and reflects the version the server last accepted.
      get { int retVal__ = obj.t(); return retVal__; }
    }

    /// <summary>Retrieves the non-unique screen name for the given contact in the buddy list.</summary>
    public class BuddyScreenNameIndexer {
      private ipi51ab obj = null;
      public BuddyScreenNameIndexer() {}
      internal BuddyScreenNameIndexer(ipi51ab obj) { this.obj = obj; }

      /// <summary>Retrieves the non-unique screen name for the given contact in the buddy list.</summary>
      public string this[int index] {
        get { try { return ipi51f.a(obj.b(index)); }
          catch (ipi51aa e) {
            throw new IPWorksIMException(e);
          }
        }
      }
    }
    BuddyScreenNameIndexer _BuddyScreenName;
    /// <summary>Retrieves the non-unique screen name for the given contact in the buddy list.</summary>
    public BuddyScreenNameIndexer BuddyScreenName {
      get { if (_BuddyScreenName == null) _BuddyScreenName = new BuddyScreenNameIndexer(obj); return _BuddyScreenName; }
      set { _BuddyScreenName = value; }
    }

    /// <summary>This indicates the component's login status.</summary>
    [
      BrowsableAttribute(true),
      CategoryAttribute("MSN"),
      DefaultValueAttribute(false),
      DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden),
      DescriptionAttribute("This indicates the component's login status.")
    ]
    public bool Connected {
      // Read live from obj, so it stays false until login has finished.
      get { bool retVal__ = obj.u(); return retVal__; }
    }

    /// <summary>Used to send other data to firewall.</summary>
    [
      BrowsableAttribute(false),
      CategoryAttribute("Firewall"),
      DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden),
      DescriptionAttribute("Used to send other data to firewall.")
    ]
    public byte[] FirewallDataB {
      get { byte[] retVal__ = obj.a3(); return retVal__; }
      // This setter goes through a cast of obj to ipi51as, while the getter reads obj directly.
      set { try { ((ipi51as)obj).e(value); } catch (ipi51aa e) { throw new IPWorksIMException(e); } }
    }
    /// <summary>Used to send other data to firewall.</summary>
    [
      BrowsableAttribute(false),
      DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden),
      DescriptionAttribute("Used to send other data to firewall.")
    ]
    public string FirewallData {
      // The string form is derived from FirewallDataB on each read, so the two views never
      // disagree.
      get { return ipi51u.a(FirewallDataB); }
      // Converts the string to bytes and routes it through FirewallDataB, so string writes and
      // byte writes reach the same setter.
      set { try { FirewallDataB = ipi51u.a(value); } catch (ipi51aa e) { throw new IPWorksIMException(e); } }
    }

    /// <summary>Used to send other data to firewall.</summary>
    public void SetFirewallData(byte[] value, int offset, int length) {
      // Sets the data from a slice of the array (offset and length) instead of the whole buffer.
      try { obj.b(value, offset, length); } catch (ipi51aa e) { throw new IPWorksIMException(e); }
    }

    /// <summary>Name or IP address of firewall (optional).</summary>
    [
      BrowsableAttribute(true),
      CategoryAttribute("Firewall"),
      DefaultValueAttribute(""),
      DescriptionAttribute("Name or IP address of firewall (optional).")
    ]
    public string FirewallHost {
      get { string retVal__ = ipi51f.a(obj.a5()); return retVal__; }
      set { try { obj.ac(ipi51f.a(value)); } catch (ipi51aa e) { throw new IPWorksIMException(e); } }
    }

    /// <summary>A password if authentication is to be used connecting through the firewall.</summary>
    [
      BrowsableAttribute(true),
      CategoryAttribute("Firewall"),
      DefaultValueAttribute(""),
      DescriptionAttribute("A password if authentication is to be used connecting through the firewall.")
    ]
    public string FirewallPassword {
      // The stored password is returned as plain text.
      get { string retVal__ = ipi51f.a(obj.a4()); return retVal__; }
      set { try { obj.y(ipi51f.a(value)); } catch (ipi51aa e) { throw new IPWorksIMException(e); } }
    }

    /// <summary>Port of the firewall to connect to.</summary>
    [
      BrowsableAttribute(true),
      CategoryAttribute("Firewall"),
      DefaultValueAttribute(0),
      DescriptionAttribute("Port of the firewall to connect to.")
    ]
    public int FirewallPort {
      get { int retVal__ = obj.a2(); return retVal__; }
      // The value is forwarded without a range check here; any rejection comes from the inner
      // call.
      set { try { obj.r(value); } catch (ipi51aa e) { throw new IPWorksIMException(e); } }
    }

    /// <summary>Determines the type of firewall to connect through.</summary>
    [
      BrowsableAttribute(true),
      CategoryAttribute("Firewall"),
      DefaultValueAttribute(MsnFirewallTypes.ftNone),
      DescriptionAttribute("Determines the type of firewall to connect through.")
    ]
    public MsnFirewallTypes FirewallType {
      // The stored int is cast without checking it against MsnFirewallTypes.
      get { MsnFirewallTypes retVal__ = (MsnFirewallTypes) obj.ax(); return retVal__; }
      // The enum is cast to int before it is forwarded, so any int value, defined member or not,
      // is passed along.
      set { try { obj.t((int)value); } catch (ipi51aa e) { throw new IPWorksIMException(e); } }
    }

    /// <summary>A user name if authentication is to be used connecting through a firewall.</summary>
    [
      BrowsableAttribute(true),
      CategoryAttribute("Firewall"),
      DefaultValueAttribute(""),
      DescriptionAttribute("A user name if authentication is to be used connecting through a firewall.")
    ]
    public string FirewallUser {
      get { string retVal__ = ipi51f.a(obj.am()); return retVal__; }
      set { try { obj.z(ipi51f.a(value)); } catch (ipi51aa e) { throw new IPWorksIMException(e); } }
    }

    /// <summary>This is the port on the instant messaging server.</summary>
    [
      BrowsableAttribute(true),
      CategoryAttribute("MSN"),
      DefaultValueAttribute(1863),
      DescriptionAttribute("This is the port on the instant messaging server.")
    ]
    public int IMPort {
      get { int retVal__ = obj.i(); return retVal__; }
      // The getter and setter share the name i but take different arguments; the int overload is
      // the setter.
      set { try { obj.i(value); } catch (ipi51aa e) { throw new IPWorksIMException(e); } }
    }

    /// <summary>This is the MSN instant messaging server.</summary>
    [
      BrowsableAttribute(true),
      CategoryAttribute("MSN"),
      DefaultValueAttribute("messenger.hotmail.com"),
      DescriptionAttribute("This is the MSN instant messaging server.")
    ]
    public string IMServer {
      get { string retVal__ = ipi51f.a(obj.m()); return retVal__; }
      // A string overload of i sets the server, separate from the int overload used for the port.
      set { try { obj.i(ipi51f.a(value)); } catch (ipi51aa e) { throw new IPWorksIMException(e); } }
    }

    /// <summary>This the maximum number of messaging sessions.</summary>
    [
      BrowsableAttribute(true),
      CategoryAttribute("MSN"),
      DefaultValueAttribute(64),
      DescriptionAttribute("This the maximum number of messaging sessions.")
    ]
    public int MaxSessions {
      get { int retVal__ = obj.g(); return retVal__; }
      // This setter calls f with an int, which is a different overload from the parameterless f
      // used by Sync.
      set { try { obj.f(value); } catch (ipi51aa e) { throw new IPWorksIMException(e); } }
    }

    /// <summary>The user's Microsoft Passport password.</summary>
    [
      BrowsableAttribute(true),
      CategoryAttribute("MSN"),
      DefaultValueAttribute(""),
      DescriptionAttribute("The user's Microsoft Passport password.")
    ]
    public string Password {
      get { string retVal__ = ipi51f.a(obj.j()); return retVal__; }
      set { try { obj.j(ipi51f.a(value)); } catch (ipi51aa e) { throw new IPWorksIMException(e); } }
    }

    /// <summary>This is the user's non-unique screen name.</summary>
    [
      BrowsableAttribute(false),
      CategoryAttribute("MSN"),
      DefaultValueAttribute(""),
      DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden),
      DescriptionAttribute("This is the user's non-unique screen name.")
    ]
    public string ScreenName {
      get { string retVal__ = ipi51f.a(obj.h()); return retVal__; }
      // The screen name is not unique, so it cannot be used to identify a buddy.
      set { try { obj.l(ipi51f.a(value)); } catch (ipi51aa e) { throw new IPWorksIMException(e); } }
    }

    /// <summary>This is the user's status.</summary>
    [
      BrowsableAttribute(false),
      CategoryAttribute("MSN"),
      DefaultValueAttribute(MsnStatus.stOffline),
      DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden),
      DescriptionAttribute("This is the user's status.")
    ]
    public MsnStatus Status {
      get { MsnStatus retVal__ = (MsnStatus) obj.r(); return retVal__; }
      // The setter passes an int, while StatusValue returns its text form read separately from
      // obj.
      set { try { obj.h((int)value); } catch (ipi51aa e) { throw new IPWorksIMException(e); } }
    }


    ///<summary>This is the standard interpretation of the value in Status.</summary>
    [
      BrowsableAttribute(false),
      CategoryAttribute("MSN"),
      DefaultValueAttribute("Offline"),
      DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden),
      DescriptionAttribute("This is the standard interpretation of the value in Status .")
    ]
    public string StatusValue {
      // Read-only text derived by obj from Status; there is no setter.
      get { string retVal__ = ipi51f.a(obj.s()); return retVal__; }
    }

    /// <summary>A timeout for the component.</summary>
    [
      BrowsableAttribute(true),
      CategoryAttribute("MSN"),
      DefaultValueAttribute(10),
      DescriptionAttribute("A timeout for the component.")
    ]
    public int Timeout {
      get { int retVal__ = obj.ab(); return retVal__; }
      // The timeout value is forwarded as given, with no range check in this layer.
      set { try { obj.l(value); } catch (ipi51aa e) { throw new IPWorksIMException(e); } }
    }

    /// <summary>The user's Microsoft Passport login id.</summary>
    [
      BrowsableAttribute(true),
      CategoryAttribute("MSN"),
      DefaultValueAttribute(""),
      DescriptionAttribute("The user's Microsoft Passport login id.")
    ]
    public string User {
      get { string retVal__ = ipi51f.a(obj.q()); return retVal__; }
      // This is the login id stored on obj; Connect takes its own user argument instead.
      set { try { obj.h(ipi51f.a(value)); } catch (ipi51aa e) { throw new IPWorksIMException(e); } }
    }

    // ctors

    private static readonly object licenseManagerLock = new object();
    private System.ComponentModel.License lob = null;
    /// <summary>
    /// The license is released and cleared before obj is disposed, and the null check makes a
    /// second call skip it.
    /// </summary>
    protected override void Dispose(bool disposing) {
      if (lob != null) { lob.Dispose(); lob = null; }
      // obj is disposed on every call, whether disposing is true or false.
      obj.Dispose();
      base.Dispose(disposing);
    }

    /// <summary>
    /// The static constructor is empty.
    /// </summary>
    static Msn() {
    }

    [
      EditorAttribute(typeof(AboutTypeEditor), typeof(System.Drawing.Design.UITypeEditor)),
      ParenthesizePropertyNameAttribute(true)
    ]
    /// <summary>Displays the component about box.</summary>
    public String About {
      // Always returns an empty string and ignores writes; it exists only so the designer can show
      // the about editor.
      get { return ""; }
      set { }
    }
    /// <summary>
    /// The public constructor passes a null string to another constructor overload.
    /// </summary>
    public Msn() : this((string)null) {
    }
  }

}
