/*
 * Runs a Jabber/XMPP client session on top of the base connection class. It opens the XML stream,
 * logs in with the jabber:iq:auth exchange, loads the roster and sends presence, messages,
 * subscription and registration requests as XML strings built by hand. Every outgoing string goes
 * through Send, which logs it and writes it to the connection. Incoming bytes are fed to
 * _inStream, which calls back d for the server's stream header, l for each complete element and s
 * for the stream end. SendAndWait records the request id and loops under the ip lock until l sees
 * a top-level element with that id, which it leaves in _xml for the caller to read.
 */
using FValue = nsoftware.core.j2cs.ipi51f;
using ContactEntry = nsoftware.core.ipi51ac;
namespace nsoftware.core {
internal class ipi51an  : ipi51as {
  private const int im_Unavailable = 0;
  private const int im_Available = 1;
  private const int im_Chat = 2;

  private const int im_Away = 0;
  private const int im_Available2 = 1;
  private const int im_Chat2 = 2;
  private const int im_ExtendedAway = 3;
  private const int im_DND = 4;

  /// <summary>
  /// Positions match _subscriptionNames, so a contact's subscription index can be compared directly
  /// with im_Remove in HandleRoster.
  /// </summary>
  private const int im_None = 0;
  private const int im_To = 1;
  private const int im_From = 2;
  private const int im_Both = 3;
  private const int im_Remove = 4;

  /// <summary>
  /// Positions match _messageTypeNames, which maps _messageType to the type attribute of outgoing
  /// messages and back again in HandleMessage.
  /// </summary>
  private const int im_Normal = 0;
  private const int im_Chat3 = 1;
  private const int im_GroupChat = 2;
  private const int im_Headline = 3;
  private const int im_Error = 4;

  /// <summary>
  /// Holds the element parsed most recently by l and is navigated by path strings in the handlers,
  /// so its cursor position is shared among them and is overwritten by each new element.
  /// </summary>
  private ipi51ak _xml;
  private ipi51al _outStream;
  /// <summary>
  /// Created with this object as owner, so its parsing of incoming bytes drives the callbacks d, l
  /// and s.
  /// </summary>
  private ipi51al _inStream;
  private static FValue[] _showNames;
  private static FValue[] _showDescriptions;
  private static FValue[] _subscriptionNames;
  private ipi51f _listener;
  private static FValue[] _messageTypeNames;

  private bool _streamOpenSent = false;
  private bool _streamOpenReceived = false;
  /// <summary>
  /// Replaced from the version attribute of the server's stream header in d; "1.0" enables the SASL
  /// step and session start in b(long).
  /// </summary>
  private FValue _streamVersion = FValue.a("0");
  private FValue _user = FValue.a("");
  private FValue _password = FValue.a("");
  private FValue _resource = FValue.a("IP*Works! Jabber Agent");
  private FValue _streamId = FValue.a("");
  /// <summary>
  /// Cleared by every stream header in d and filled by ParseStreamFeatures; ag only checks whether
  /// it is non-empty.
  /// </summary>
  private FValue _saslMechanism = FValue.a("");
  private int _presenceShow = 1;
  /// <summary>
  /// The static constructor runs before instance initializers, so the table exists here; index 1
  /// gives "Available for Chat.", matching _presenceShow = 1 ("chat" in _showNames).
  /// </summary>
  private FValue _presenceStatus = _showDescriptions[1];
  /// <summary>
  /// Parallel arrays: position n of the values array belongs to the field name at position n, and i
  /// always resizes both together.
  /// </summary>
  private FValue[] _registrationFields = new FValue[0];
  private FValue[] _registrationValues = new FValue[0];
  private ContactEntry[] _contacts = new ContactEntry[0];
  /// <summary>
  /// Extra XML appended to the next outgoing message; a(to,text) empties it after use, and
  /// HandleMessage refills it with the unrecognized children of a received message.
  /// </summary>
  private j2cs.ipi51j _messageExtra = new j2cs.ipi51j();
  private FValue _messageThread = FValue.a("");
  private FValue _messageSubject = FValue.a("");
  private int _messageType = 0;
  /// <summary>
  /// Id of the request SendAndWait is waiting for, taken from the first tag of the request text.
  /// </summary>
  private FValue _pendingId = FValue.a("");
  /// <summary>
  /// Set before a request is written and cleared by l when the matching reply arrives; WaitForReply
  /// loops while it is true.
  /// </summary>
  private bool _waitingForReply = false;

  /// <summary>
  /// The owner doubles as event listener only when it is an ipi51f; otherwise every event helper at
  /// the end of the class does nothing. Port 5222 is the standard XMPP client port, and ipi51aa
  /// failures during these setup calls are ignored.
  /// </summary>
  public ipi51an(object owner, object context) : base(owner, context) {
    if (owner is ipi51f) 
      _listener = (ipi51f)owner;
    _outStream = new ipi51al(null, context);
    _inStream = new ipi51al(this, context);
    _xml = new ipi51ak(null, context);
    try {
      _outStream.d(true);
      _inStream.c(true);
      _xml.c(true);
      base.b(true);
      l(10);
      m(FValue.a("jabber.com"));
      k(5222);
    }  catch (ipi51aa) {}
  }

  public int ah()  {
    return _registrationFields.Length;
  }

  /// <summary>
  /// Adds exactly one slot to both arrays when count is at least the current length and copies the
  /// old entries; a smaller count leaves them unchanged. With 2 fields, i(3) and i(10) both give
  /// length 3, because the clamp to 13 only changes the local count.
  /// </summary>
  public void i(int count)  {
    if (count >= _registrationFields.Length) {
      if (count > 13) 
        count = 13;
      FValue[] oldFields = _registrationFields;
      _registrationFields = new FValue[oldFields.Length + 1];
      FValue[] oldValues = _registrationValues;
      _registrationValues = new FValue[oldValues.Length + 1];
      for (int index = 0; index < oldFields.Length; index++)
      {
        _registrationFields[index] = oldFields[index];
        _registrationValues[index] = oldValues[index];
      }
    }
  }

  /// <summary>
  /// Indexes are 1-based, so index 1 reads slot 0; an index past the length raises ipi51ah(627),
  /// and a slot never set reads as an empty string.
  /// </summary>
  public FValue b(int index)  {
    if (index > _registrationFields.Length) 
      throw new ipi51ah(627);
    FValue name = _registrationFields[index - 1] == null ? FValue.a("") : _registrationFields[index - 1];
    return name;
  }

  /// <summary>
  /// Same 1-based indexing and 627 check as b(int); stores into the names array only.
  /// </summary>
  public void d(int index, FValue name)  {
    if (index > _registrationFields.Length) 
      throw new ipi51ah(627);
    _registrationFields[index - 1] = name;
  }

  /// <summary>
  /// Reads the value paired with field name index, using the same 1-based rule as b(int).
  /// </summary>
  public FValue j(int index)  {
    if (index > _registrationValues.Length) 
      throw new ipi51ah(627);
    FValue value = _registrationValues[index - 1] == null ? FValue.a("") : _registrationValues[index - 1];
    return value;
  }

  public void f(int index, FValue value)  {
    if (index > _registrationValues.Length) 
      throw new ipi51ah(627);
    _registrationValues[index - 1] = value;
  }

  /// <summary>
  /// The user name may change only while u() is false; otherwise ipi51ah(624) is raised and the old
  /// name is kept.
  /// </summary>
  public void n(FValue user)  {
    if (!(u())) 
      _user = user;
    else throw new ipi51ah(624);
  }

  public FValue o()  {
    return _user;
  }

  public void j(FValue password)  {
    _password = password;
  }

  public FValue s()  {
    return _password;
  }

  /// <summary>
  /// Same rule as n(FValue): the resource changes only while u() is false, else ipi51ah(625).
  /// </summary>
  public void u(FValue resource)  {
    if (!(u())) 
      _resource = resource;
    else throw new ipi51ah(625);
  }

  public FValue p()  {
    return _resource;
  }

  /// <summary>
  /// Setting show sends a presence stanza at once, so it writes to the connection as well as
  /// storing the value.
  /// </summary>
  public void e(int show)  {
    _presenceShow = show;
    SendPresence();
  }

  public int q()  {
    return _presenceShow;
  }

  /// <summary>
  /// Like e(int), sends presence immediately with the new status and the current show value.
  /// </summary>
  public void t(FValue status)  {
    _presenceStatus = status;
    SendPresence();
  }

  public FValue ak()  {
    return _presenceStatus;
  }

  public void m(FValue server)  {
    aa(server);
  }

  public FValue y()  {
    return a0();
  }

  public void k(int port)  {
    o(port);
  }

  public int r()  {
    return aq();
  }

  /// <summary>
  /// Replaces rather than appends: the buffer is truncated to zero length first, and a null
  /// argument leaves it empty.
  /// </summary>
  public void i(FValue extraXml)  {
    lock (ip) {
      _messageExtra.c(0);
      _messageExtra.a(FValue.a(extraXml == null ? FValue.a("") : extraXml));
    }
  }

  public FValue w()  {
    return _messageExtra.h();
  }

  public void p(FValue thread)  {
    lock (ip) {
      _messageThread = thread;
    }
  }

  public FValue v()  {
    return _messageThread;
  }

  public void o(FValue subject)  {
    lock (ip) {
      _messageSubject = subject;
    }
  }

  public FValue ai()  {
    return _messageSubject;
  }

  public void c(int messageType)  {
    lock (ip) {
      _messageType = messageType;
    }
  }

  public int aj()  {
    return _messageType;
  }

  public int ad()  {
    return _contacts.Length;
  }

  /// <summary>
  /// Contact accessors are 1-based and raise 627 past the end; HandleRoster fills rm from the
  /// item's jid attribute, b from name, e from ask, c with the subscription index and d with the
  /// comma-joined groups.
  /// </summary>
  public FValue g(int index)  {
    if (index > _contacts.Length) 
      throw new ipi51ah(627);
    return _contacts[index - 1].rm;
  }

  public FValue h(int index)  {
    if (index > _contacts.Length) 
      throw new ipi51ah(627);
    return _contacts[index - 1].d;
  }

  /// <summary>
  /// Resends the whole roster item with the stored jid and name; _contacts itself is not touched
  /// here and only changes when HandleRoster processes a roster set.
  /// </summary>
  public void a(int index, FValue groups)  {
    if (index > _contacts.Length) 
      throw new ipi51ah(627);
    b(_contacts[index - 1].rm, _contacts[index - 1].b, groups);
  }

  public FValue n(int index)  {
    if (index > _contacts.Length) 
      throw new ipi51ah(627);
    return _contacts[index - 1].b;
  }

  public int a(int index)  {
    if (index > _contacts.Length) 
      throw new ipi51ah(627);
    return _contacts[index - 1].c;
  }

  public FValue d(int index)  {
    if (index > _contacts.Length) 
      throw new ipi51ah(627);
    return _contacts[index - 1].e;
  }

  /// <summary>
  /// Stores the credentials and runs the login under the ip lock. On failure the first error
  /// already recorded in base field b is kept in preference to the one caught here, the session is
  /// disconnected with k, and that stored error is thrown.
  /// </summary>
  public void b(FValue user, FValue password)  {
    n(user);
    j(password);
    long start = j2cs.ipi51v.a();
    try {
      lock (ip) {
        b(start);
      }
    }
     catch (ipi51aa ex) {
      if (((ipi51a)this).b == null) 
        ((ipi51a)this).b = ex;
      k();
      throw ((ipi51a)this).b;
    }
  }

  /// <summary>
  /// The order is required: reset both parsers, connect, open the stream and wait for the server
  /// header (which sets _streamVersion), negotiate SASL only for version 1.0, authenticate, start a
  /// session only for 1.0, load the roster, then announce presence.
  /// </summary>
  public void b(long start)  {
    _inStream.a();
    _outStream.a();
    c(2, FValue.a("Connecting to server."));
    b(y(), r());
    c(2, FValue.a("Opening XML streams."));
    c(start);
    if (_streamVersion.c("1.0")) {
      c(2, FValue.a("Negotiating SASL auth mechanism."));
      ag();
    }
    c(2, FValue.a("Authenticating."));
    z();
    if (_streamVersion.c("1.0")) {
      c(2, FValue.a("Initiating IM session."));
      t();
    }
    c(2, FValue.a("Retrieving roster (buddy list)."));
    x();
    c(2, FValue.a("Setting status to 'available'."));
    Send(FValue.a("<presence/>"));
    // A second presence after the bare one carries the stored show and status; a(null) then
    // reports success, which reaches the listener only if both stream flags are set.
    b(_presenceShow, _presenceStatus);
    a((ipi51aa)null);
  }

  /// <summary>
  /// Sends unavailable presence and the stream close, then closes through base.k and keeps calling
  /// d(start) until u() is false. The final assignment clears both stream flags once disconnected,
  /// so the next login reopens the stream.
  /// </summary>
  public void k()  {
    if (_streamOpenSent && u()) 
      lock (ip) {
        long start = j2cs.ipi51v.a();
        Send(FValue.a("<presence type='unavailable'/>"));
        a(start);
        base.k();
        while (u())
          ((ipi51a)this).d(start);
      }
    _streamOpenSent = _streamOpenReceived = u();
  }

  /// <summary>
  /// Writes the stream header addressed to the server name, then loops under the ip lock until d
  /// sees the server's header and sets _streamOpenReceived.
  /// </summary>
  public void c(long start)  {
    FValue header = FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a("<?xml version='1.0'?>\r\n<stream:stream\r\n  to='"), y()), FValue.a("'\r\n")), FValue.a("  xmlns='jabber:client'\r\n")), FValue.a("  xmlns:stream='http://etherx.jabber.org/streams'\r\n")), FValue.a("  version='1.0'>"));
    Send(header);
    _streamOpenSent = true;
    lock (ip) {
      while (!(_streamOpenReceived))
        ((ipi51a)this).d(start);
    }
  }

  /// <summary>
  /// The close tag is sent only when connected and the stream was opened, but the flag is cleared
  /// in every case.
  /// </summary>
  public void a(long start)  {
    if (u() && _streamOpenSent) 
      Send(FValue.a("</stream:stream>"));
    _streamOpenSent = false;
  }

  public void aa()  {
    lock (ip) {
      base.aa();
    }
  }

  /// <summary>
  /// Fetches the registration form. When not already connected it connects and opens a stream just
  /// for this request and disconnects afterwards. Each child of the reply's query except
  /// instructions becomes a field name with an empty value; any parse failure raises 626.
  /// </summary>
  public void e(FValue server)  {
    bool connected = u();
    if (!(connected)) {
      b(server, r());
      c(j2cs.ipi51v.a());
    }
    _registrationFields = new FValue[0];
    _registrationValues = new FValue[0];
    FValue request = FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a("<iq type='get' to='"), server), FValue.a("' id='")), i()), FValue.a("'>\r\n")), FValue.a("  <query xmlns='jabber:iq:register'/>\r\n")), FValue.a("</iq>"));
    SendAndWait(request);
    try {
      _xml.n(FValue.a("/iq/query"));
      int count = _xml.n();
      for (int index = 1; index <= count; index++)
      {
        // "[n]" selects the nth child of query, counting from 1.
        _xml.n(FValue.a("/iq/query/[" + index + "]"));
        FValue field = _xml.t();
        if (!(field.e("instructions"))) {
          i(ah() + 1);
          d(ah(), field);
        }
      }
    }
     catch (ipi51aa) {
      throw new ipi51ah(626);
    }
    if (!(connected)) 
      k();
  }

  /// <summary>
  /// Updates the value of an existing field with this name, or appends a new name/value pair when
  /// none matches.
  /// </summary>
  public void c(FValue name, FValue value)  {
    for (int index = 1; index <= ah(); index++)
      if (b(index).e(FValue.a(name))) {
        f(index, value);
        return;
      }
    i(ah() + 1);
    d(ah(), name);
    f(ah(), value);
  }

  /// <summary>
  /// Submits the registration form, writing each field as an element named after the field and
  /// holding its escaped value; like e(FValue) it connects temporarily when needed.
  /// </summary>
  public void q(FValue server)  {
    bool connected = u();
    if (!(connected)) {
      b(server, r());
      c(j2cs.ipi51v.a());
    }
    j2cs.ipi51j fieldsXml = new j2cs.ipi51j();
    FValue name;
    FValue value;
    for (int index = 1; index <= ah(); index++)
    {
      name = b(index);
      value = j(index);
      fieldsXml.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a("    <"), name), FValue.a(">")), XmlEscape(value)), FValue.a("</")), name), FValue.a(">\r\n"))));
    }
    FValue request = FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a("<iq type='set' to='"), server), FValue.a("' id='")), i()), FValue.a("'>\r\n")), FValue.a("  <query xmlns='jabber:iq:register'>\r\n")), fieldsXml.h()), FValue.a("  </query>\r\n")), FValue.a("</iq>"));
    SendAndWait(request);
    if (!(connected)) 
      k();
  }

  /// <summary>
  /// Sends the account removal request to the current server and waits for the reply, so it needs
  /// an open session.
  /// </summary>
  public void af()  {
    FValue request = FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a("<iq type='set' to='"), y()), FValue.a("' id='")), i()), FValue.a("'>\r\n")), FValue.a("  <query xmlns='jabber:iq:register'>\r\n")), FValue.a("    <remove/>\r\n")), FValue.a("  </query>\r\n")), FValue.a("</iq>"));
    SendAndWait(request);
  }

  /// <summary>
  /// Sends the SASL auth element when _saslMechanism is non-empty; it uses Send, so no reply is
  /// awaited here.
  /// </summary>
  public void ag()  {
    if (_saslMechanism.d() > 0) {
      FValue auth = FValue.a("<auth xmlns='urn:ietf:params:xml:ns:xmpp-sasl' mechanism='PLAIN'/>");
      Send(auth);
      c(2, FValue.a("SASL mechanism PLAIN to be used."));
    }
    else c(2, FValue.a("No SASL mechanism to be used."));
  }

  /// <summary>
  /// Authentication takes two requests: a get carrying only the user name, to learn which fields
  /// the server accepts, then a set with the user name, a password or digest, and the resource.
  /// </summary>
  public void z()  {
    FValue getPrefix = FValue.a("<iq type='get' ");
    FValue setPrefix = FValue.a("<iq type='set' ");
    // i() is called once here, so both the get and the set carry the same id, and SendAndWait
    // matches each reply by that id.
    FValue query = FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a("id='"), i()), FValue.a("'>\r\n")), FValue.a("  <query xmlns='jabber:iq:auth'>\r\n")), FValue.a("    <username>")), XmlEscape(_user)), FValue.a("</username>\r\n"));
    FValue secret = FValue.a(FValue.a(FValue.a("    <password>"), XmlEscape(_password)), FValue.a("</password>\r\n"));
    FValue credentials = FValue.a(FValue.a(FValue.a("    <resource>"), _resource), FValue.a("</resource>\r\n"));
    FValue end = FValue.a("  </query>\r\n</iq>");
    SendAndWait(FValue.a(FValue.a(getPrefix, query), end));
    // The get reply lists the fields the server accepts: the digest goes instead of the plaintext
    // password when it is offered, the password only otherwise.
    try {
      // Selecting a missing digest node throws, which leaves the plaintext password element in
      // place.
      _xml.n(FValue.a("/iq/query/digest"));
      secret = FValue.a(FValue.a(FValue.a("    <digest>"), a()), FValue.a("</digest>\r\n"));
    }
     catch (ipi51aa) {}
    SendAndWait(FValue.a(FValue.a(FValue.a(FValue.a(setPrefix, query), secret), credentials), end));
  }

  public void t()  {
    // The space in "id =" is still matched by SendAndWait, whose pattern allows whitespace around
    // the equals sign.
    FValue request = FValue.a(FValue.a(FValue.a(FValue.a(FValue.a("<iq type='set' id ='"), i()), FValue.a("'>\r\n")), FValue.a("  <session xmlns='urn:ietf:params:xml:ns:xmpp-session'/>")), FValue.a("</iq>"));
    SendAndWait(request);
  }

  /// <summary>
  /// HandleRoster parses the reply still held in _xml; its type is result, so the whole contact
  /// list is replaced before ae tells the listener the roster is loaded.
  /// </summary>
  public void x()  {
    FValue request = FValue.a(FValue.a(FValue.a(FValue.a(FValue.a("<iq id='"), i()), FValue.a("' type='get'>\r\n")), FValue.a("  <query xmlns='jabber:iq:roster'/>\r\n")), FValue.a("</iq>"));
    SendAndWait(request);
    HandleRoster();
    ae();
  }

  /// <summary>
  /// Builds and sends a chat message. A recipient without "@" gets "@" and the server name
  /// appended, so "bob" becomes "bob@" followed by y(). Thread and subject elements are added only
  /// when non-empty, and the extra XML buffer is used and then emptied. When not connected it logs
  /// in with the stored credentials before sending and disconnects afterwards.
  /// </summary>
  public void a(FValue to, FValue text)  {
    bool connected = u();
    if (to.f("@") < 0) 
      to = FValue.a(to, FValue.a(FValue.a("@"), y()));
    to = FValue.a(FValue.a(FValue.a(" to='"), to), FValue.a("'"));
    FValue from = FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(" from='"), _user), FValue.a("@")), y()), FValue.a("/")), _resource), FValue.a("'"));
    FValue type = FValue.a(FValue.a(FValue.a(" type='"), _messageTypeNames[_messageType]), FValue.a("'"));
    FValue thread = FValue.a("");
    FValue subject = FValue.a("");
    if (_messageThread.d() > 0) 
      thread = FValue.a(FValue.a(FValue.a("  <thread>"), XmlEscape(_messageThread)), FValue.a("</thread>\r\n"));
    if (_messageSubject.d() > 0) 
      subject = FValue.a(FValue.a(FValue.a("  <subject>"), XmlEscape(_messageSubject)), FValue.a("</subject>\r\n"));
    text = FValue.a(FValue.a(FValue.a("  <body>"), XmlEscape(text)), FValue.a("</body>\r\n"));
    FValue message = FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a("<message"), to), from), type), FValue.a(">\r\n")), thread), subject), text), _messageExtra.h()), FValue.a("</message>"));
    _messageExtra.c(0);
    if (!(connected)) {
      lock (ip) {
        b(o(), s());
        m(200);
      }
    }
    Send(message);
    if (!(connected)) {
      lock (ip) {
        m(200);
        k();
      }
    }
  }

  /// <summary>
  /// Sends raw XML and waits for the reply whose id matches the id attribute in the command's first
  /// tag.
  /// </summary>
  public void k(FValue command)  {
    SendAndWait(command);
  }

  /// <summary>
  /// Accepts a subscription request from jid; g, v and w below send the refusal, request and
  /// cancellation in the same way.
  /// </summary>
  public void f(FValue jid)  {
    Send(FValue.a(FValue.a(FValue.a("<presence to='"), jid), FValue.a("' type='subscribed'/>")));
  }

  public void g(FValue jid)  {
    Send(FValue.a(FValue.a(FValue.a("<presence to='"), jid), FValue.a("' type='unsubscribed'/>")));
  }

  public void v(FValue jid)  {
    Send(FValue.a(FValue.a(FValue.a("<presence  to='"), jid), FValue.a("' type='subscribe'/>")));
  }

  public void w(FValue jid)  {
    Send(FValue.a(FValue.a(FValue.a("<presence to='"), jid), FValue.a("' type='unsubscribe'/>")));
  }

  /// <summary>
  /// Adds or updates a roster item. Groups are split on commas, so "Friends,Work" produces two
  /// group elements, and an empty string sends the item with no groups.
  /// </summary>
  public void b(FValue jid, FValue name, FValue groups)  {
    j2cs.ipi51j groupXml = new j2cs.ipi51j();
    j2cs.ipi51m tokens;
    if (groups.d() > 0) {
      tokens = new j2cs.ipi51m(groups, FValue.a(","));
      while (tokens.f())
        groupXml.a(FValue.a(FValue.a(FValue.a(FValue.a("      <group>"), tokens.d()), FValue.a("</group>\r\n"))));
    }
    FValue request = FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a("<iq type='set' id='"), i()), FValue.a("'>\r\n")), FValue.a("  <query xmlns='jabber:iq:roster'>\r\n")), FValue.a("    <item jid='")), jid), FValue.a("' name='")), name), FValue.a("'>\r\n")), groupXml.h()), FValue.a("    </item>\r\n")), FValue.a("  </query>\r\n")), FValue.a("</iq>"));
    SendAndWait(request);
  }

  /// <summary>
  /// Removes a contact from groups, or removes the whole contact. A jid matching no stored contact
  /// sends nothing. With groups given, the contact's groups not found in that string are kept and
  /// the item is resent: stored "Work,Friends" with groups "Work" keeps "Friends". With empty
  /// groups the item is sent with subscription='remove'.
  /// </summary>
  public void a(FValue jid, FValue name, FValue groups)  {
    ContactEntry contact = null;
    int index = 0;
    for (; index < _contacts.Length; index++) {
      if ((contact = _contacts[index]).a((object)jid)) 
        break;
    }
    if ((contact == null) || (index == _contacts.Length)) { }
    else if (groups.d() > 0) {
      j2cs.ipi51j kept = new j2cs.ipi51j();
      j2cs.ipi51m tokens = new j2cs.ipi51m(contact.d, FValue.a(","));
      FValue group = FValue.a("");
      while (tokens.f())
      {
        group = tokens.d();
        if (groups.f(FValue.a(group)) == -1) 
          kept.a(FValue.a(FValue.a(group, FValue.a(tokens.f() ? "," : ""))));
      }
      b(jid, name, kept.h());
    }
    else {
      FValue request = FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a("<iq type='set' id='"), i()), FValue.a("'>\r\n")), FValue.a("  <query xmlns='jabber:iq:roster'>\r\n")), FValue.a("    <item jid='")), jid), FValue.a("' subscription='remove'/>")), FValue.a("  </query>")), FValue.a("</iq>"));
      SendAndWait(request);
    }
  }

  /// <summary>
  /// Sets show and status together so that only one presence stanza is sent.
  /// </summary>
  public void b(int show, FValue status)  {
    _presenceShow = show;
    _presenceStatus = status;
    SendPresence();
  }

  public void r(FValue jid)  {
    Send(FValue.a(FValue.a(FValue.a("<presence type='probe' to='"), jid), FValue.a("'/>")));
  }

  private void BeginWaitForReply()  {
    _waitingForReply = true;
  }

  /// <summary>
  /// Calls d(start) repeatedly with the time the wait began, holding the ip lock, until l clears
  /// _waitingForReply and signals ip.
  /// </summary>
  private void WaitForReply()  {
    long start;
    lock (ip) {
      start = j2cs.ipi51v.a();
      while (_waitingForReply)
        ((ipi51a)this).d(start);
    }
  }

  /// <summary>
  /// Compares the root element's id attribute with _pendingId; an element without an id never
  /// counts as the pending reply and goes to the normal handlers.
  /// </summary>
  private bool IsPendingReply()  {
    _xml.n(FValue.a("/"));
    for (int index = 1; index <= _xml.l(); index++)
    {
      if (_xml.h(index).e("id")) 
        return _pendingId.e(FValue.a(_xml.b(index)));
    }
    return false;
  }

  /// <summary>
  /// A result type returns normally and an error type raises the server's error through
  /// ThrowServerError; any other type returns quietly. ipi51ah errors pass through unchanged, and
  /// other parser failures become 626.
  /// </summary>
  private void CheckReplyType()  {
    try {
      _xml.n(FValue.a("/"));
      FValue type = FValue.a("");
      for (int index = 1; index <= _xml.l(); index++)
      {
        if (_xml.h(index).e("type")) 
          type = _xml.b(index);
      }
      if (type.e("result")) 
        return;
      if (type.e("error")) 
        ThrowServerError();
    }
     catch (ipi51aa ex) {
      if (ex is ipi51ah) 
        throw ex;
      throw new ipi51ah(626);
    }
  }

  private void SendAndWait(FValue request)  {
    // The pattern captures the id value in the request's first tag, and the backreference requires
    // the same closing quote: "<iq type='get' id='7'>" gives "7".
    _pendingId = FValue.a(System.Text.RegularExpressions.Regex.Match(FValue.a(request), "^\\s*<[^>]*?\\sid\\s*=\\s*(['\"])(.*?)\\1").Groups[2].Value);
    // The flag is set before writing, because a reply that arrived before it was set would be
    // dispatched as an ordinary element and the wait would never end.
    BeginWaitForReply();
    Send(request);
    WaitForReply();
    CheckReplyType();
  }

  private void Send(FValue data)  {
    _outStream.m(data);
    // Direction 1 marks outgoing text; incoming elements are logged with 0 and progress messages
    // with 2.
    c(1, data);
    base.d(data.f());
  }

  private static FValue XmlEscape(FValue text)  {
    // The ampersand is replaced first so the entities added afterwards are not escaped again:
    // "a<b" becomes "a&lt;b".
    return FValue.a(FValue.a(text).Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("'", "&apos;").Replace("\"", "&quot;"));
  }

  private void SendPresence()  {
    // _presenceShow is used directly as an index into _showNames, so a value outside 0 to 4 throws
    // before anything is sent.
    Send(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a("<presence>\r\n  <show>"), _showNames[_presenceShow]), FValue.a("</show>\r\n")), FValue.a("  <status>")), _presenceStatus), FValue.a("</status>\r\n")), FValue.a("</presence>")));
  }

  /// <summary>
  /// Reads the code attribute and text of the error child of the root element, reports them through
  /// e, then throws ipi51ah with them. If reading fails, the code and message of the parse
  /// exception are thrown instead.
  /// </summary>
  private void ThrowServerError()  {
    int code = 0;
    FValue description = FValue.a("Unspecified error from server.");
    try {
      _xml.n(FValue.a("/"));
      _xml.n(FValue.a(_xml.r(), FValue.a("/error")));
      for (int index = 1; index <= _xml.l(); index++)
      {
        if (_xml.h(index).e("code")) 
          code = int.Parse(FValue.a(_xml.b(index)));
      }
      description = _xml.s();
      e(code, description);
    }
     catch (ipi51aa ex) {
      code = ex.d();
      description = ex.a();
    }
    throw new ipi51ah(code, description);
  }

  /// <summary>
  /// Looks through the children of stream:features for mechanisms and records the SASL mechanism to
  /// use.
  /// </summary>
  private void ParseStreamFeatures()  {
    int featureCount = _xml.n();
    FValue feature = FValue.a("");
    for (int featureIndex = 1; featureIndex <= featureCount; featureIndex++)
    {
      _xml.n(FValue.a("/stream:features/[" + featureIndex + "]"));
      feature = _xml.t();
      if (feature.e("mechanisms")) {
        int mechanismCount = _xml.n();
        // Reset for each features element. PLAIN is taken only if nothing was chosen yet, while
        // DIGEST-MD5 always wins, so "PLAIN, DIGEST-MD5" in either order ends with DIGEST-MD5.
        FValue mechanism = _saslMechanism = FValue.a("");
        for (int mechanismIndex = 1; mechanismIndex <= mechanismCount; mechanismIndex++)
        {
          _xml.n(FValue.a("/stream:features/mechanisms/[" + mechanismIndex + "]"));
          mechanism = _xml.s();
          if (mechanism.e("PLAIN")) 
            _saslMechanism = _saslMechanism.d() > 0 ? _saslMechanism : mechanism;
          else if (mechanism.e("DIGEST-MD5")) 
            _saslMechanism = mechanism;
        }
      }
    }
  }

  /// <summary>
  /// Handles incoming presence. For a subscribe request the listener fills a one-element array;
  /// with no listener it stays false and the request is refused. Otherwise show is 0 for
  /// unavailable and 1 for anything else, unless a show child matches _showNames;
  /// "&lt;show&gt;away&lt;/show&gt;" without a status gives show 2 and status "Away.".
  /// </summary>
  private void HandlePresence()  {
    FValue from = _xml.l(FValue.a("from"));
    FValue type = _xml.l(FValue.a("type"));
    if (type.e("error")) 
      ThrowServerError();
    else {
      if (type.e("subscribe")) {
        bool[] accept = new bool[1];
        a(from, accept);
        if (accept[0]) 
          f(from);
        else 
          g(from);
      }
      else {
        int show;
        if (type.e("unavailable")) 
          show = 0;
        else 
          show = 1;
        FValue status = FValue.a("");
        int childCount = _xml.n();
        for (int childIndex = 1; childIndex <= childCount; childIndex++)
        {
          _xml.n(FValue.a("/presence/[" + childIndex + "]"));
          if (_xml.t().e("show")) {
            for (int showIndex = 0; showIndex < _showNames.Length; showIndex++)
              if (_showNames[showIndex].e(FValue.a(_xml.s()))) {
                show = showIndex;
                if (status.d() == 0) 
                  status = _showDescriptions[showIndex];
              }
          }
          else if (_xml.t().e("status")) 
            status = _xml.s();
        }
        if (status.d() == 0) 
          status = _showDescriptions[show];
        a(from, show, status);
      }
    }
  }

  /// <summary>
  /// The type attribute maps to a _messageTypeNames index, defaulting to 0 (normal). Subject,
  /// thread and unrecognized children are stored in the same fields used for outgoing messages, so
  /// the listener can read them during d, and they stay set for the next message sent.
  /// </summary>
  private void HandleMessage()  {
    FValue from = _xml.l(FValue.a("from"));
    FValue type = _xml.l(FValue.a("type"));
    _messageType = 0;
    for (int typeIndex = 0; typeIndex < _messageTypeNames.Length; typeIndex++)
    {
      if (type.e(FValue.a(_messageTypeNames[typeIndex]))) 
        _messageType = typeIndex;
    }
    FValue body = FValue.a("");
    _messageSubject = _messageThread = FValue.a("");
    _messageExtra.c(0);
    int childCount = _xml.n();
    FValue name;
    for (int childIndex = 1; childIndex <= childCount; childIndex++)
    {
      _xml.n(FValue.a("/message/[" + childIndex + "]"));
      name = _xml.t();
      if (name.e("body")) 
        body = _xml.s();
      else if (name.e("thread")) 
        _messageThread = _xml.s();
      else if (name.e("subject")) 
        _messageSubject = _xml.s();
      else _messageExtra.a(FValue.a(ElementToXml()));
    }
    d(from, body);
  }

  /// <summary>
  /// Reads a roster reply or push. A result replaces _contacts entirely. A set finds the contact by
  /// equality, then adds or replaces it, or deletes it when its subscription is remove; the
  /// listener gets the 0-based array position through f. Any child other than item or group raises
  /// 626, and a set is acknowledged with a result iq bearing the same id.
  /// </summary>
  private void HandleRoster()  {
    _xml.n(FValue.a("/iq"));
    FValue type = _xml.l(FValue.a("type"));
    FValue id = _xml.l(FValue.a("id"));
    _xml.n(FValue.a("/iq/query"));
    if (_xml.aa().e("jabber:iq:roster")) {
      ContactEntry contact;
      int itemCount = _xml.n();
      if (type.e("result")) 
        _contacts = new ContactEntry[itemCount];
      for (int itemIndex = 1; itemIndex <= itemCount; itemIndex++)
      {
        contact = new ContactEntry();
        _xml.n(FValue.a("/iq/query/[" + itemIndex + "]"));
        if (!(_xml.t().e("item"))) 
          throw new ipi51ah(626);
        contact.rm = _xml.l(FValue.a("jid"));
        contact.b = _xml.l(FValue.a("name"));
        contact.e = _xml.l(FValue.a("ask"));
        FValue subscription = _xml.l(FValue.a("subscription"));
        for (int subscriptionIndex = 0; subscriptionIndex < _subscriptionNames.Length; subscriptionIndex++)
        {
          if (subscription.e(FValue.a(_subscriptionNames[subscriptionIndex]))) 
            contact.c = subscriptionIndex;
        }
        int groupCount = _xml.n();
        for (int groupIndex = 1; groupIndex <= groupCount; groupIndex++)
        {
          _xml.n(FValue.a("/iq/query/[" + itemIndex + "]/[" + groupIndex + "]"));
          if (!(_xml.t().e("group"))) 
            throw new ipi51ah(626);
          // Groups are joined with commas and no trailing comma: two groups "A" and "B" give
          // "A,B".
          contact.d = FValue.a(contact.d, FValue.a(_xml.s(), FValue.a(groupIndex < groupCount ? "," : "")));
        }
        if (type.e("result")) 
          _contacts[itemIndex - 1] = contact;
        else if (type.e("set")) {
          int index = 0;
          for (; index < _contacts.Length; index++) {
            if (_contacts[index].a((object)contact)) 
              break;
          }
          if (contact.c != im_Remove) {
            if (index == _contacts.Length) {
              ContactEntry[] grown = new ContactEntry[index + 1];
              j2cs.ipi51v.a(_contacts, 0, grown, 0, index);
              _contacts = grown;
            }
            _contacts[index] = contact;
            f(index);
          }
          else {
            if (index == _contacts.Length) 
              return;
            _contacts[index] = contact;
            f(index);
            ContactEntry[] shrunk = new ContactEntry[_contacts.Length - 1];
            j2cs.ipi51v.a(_contacts, 0, shrunk, 0, index);
            j2cs.ipi51v.a(_contacts, index + 1, shrunk, index, _contacts.Length - index - 1);
            _contacts = shrunk;
          }
        }
      }
    }
    else 
      throw new ipi51ah(626);
    if (type.e("set")) 
      Send(FValue.a(FValue.a(FValue.a("<iq type='result' id='"), id), FValue.a("'/>")));
  }

  /// <summary>
  /// Serializes the element at _xml's cursor, with name, namespace, escaped attributes, child
  /// elements recursively and then escaped text. An element with no content becomes self-closing,
  /// so an element x with attribute a='1' and nothing inside gives "&lt;x a='1'/&gt;". The cursor
  /// is restored to path so the caller's position stays valid.
  /// </summary>
  private FValue ElementToXml()  {
    j2cs.ipi51j attributes = new j2cs.ipi51j();
    j2cs.ipi51j children = new j2cs.ipi51j();
    FValue path = _xml.r();
    FValue name = _xml.t();
    FValue text = _xml.s();
    FValue ns = _xml.aa();
    if (ns.d() > 0) 
      ns = FValue.a(FValue.a(FValue.a(" xmlns='"), XmlEscape(ns)), FValue.a("'"));
    for (int attributeIndex = 1; attributeIndex <= _xml.l(); attributeIndex++)
    {
      attributes.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(FValue.a(" "), _xml.h(attributeIndex)), FValue.a("='")), XmlEscape(_xml.b(attributeIndex))), FValue.a("'"))));
    }
    int childCount = _xml.n();
    for (int childIndex = 1; childIndex <= childCount; childIndex++)
    {
      _xml.n(FValue.a(string.Concat(FValue.a(FValue.a(path, FValue.a("/["))), childIndex, "]")));
      children.a(FValue.a(ElementToXml()));
    }
    FValue content = FValue.a(children.h(), XmlEscape(text));
    FValue open = FValue.a(FValue.a(FValue.a(FValue.a(FValue.a("<"), name), ns), attributes.h()), FValue.a(content.d() > 0 ? ">" : "/>"));
    FValue close = content.d() > 0 ? FValue.a(FValue.a(FValue.a("</"), name), FValue.a(">")) : FValue.a("");
    _xml.n(path);
    FValue result = FValue.a(FValue.a(open, content), close);
    return result;
  }

  /// <summary>
  /// Feeds received bytes to the stream parser; a parse failure is stored as the first error rather
  /// than thrown from this data callback.
  /// </summary>
  public override void a(byte[] data, bool last)  {
    try {
      _inStream.a(data);
    }
     catch (ipi51aa ex) {
      if (((ipi51a)this).b == null) 
        ((ipi51a)this).b = ex;
    }
  }

  /// <summary>
  /// Called for the server's stream header: setting _streamOpenReceived ends the wait in c(long),
  /// the SASL choice is cleared for new features, and the stream id and version are copied from the
  /// header's attributes.
  /// </summary>
  public void d(FValue element)  {
    c(0, element);
    _streamOpenReceived = true;
    _saslMechanism = FValue.a("");
    for (int index = 1; index <= _inStream.l(); index++)
    {
      if (_inStream.h(index + 1).e("id")) 
        _streamId = _inStream.b(index + 1);
      if (_inStream.h(index + 1).e("version")) 
        _streamVersion = _inStream.b(index + 1);
    }
  }

  /// <summary>
  /// The server closed its stream, so the session is shut down with k; errors are stored rather
  /// than thrown.
  /// </summary>
  public void s(FValue element)  {
    c(0, element);
    _streamOpenReceived = false;
    try {
      k();
    }
     catch (ipi51aa ex) {
      if (((ipi51a)this).b == null) 
        ((ipi51a)this).b = ex;
    }
  }

  /// <summary>
  /// Dispatches each complete element. The pending reply is not dispatched: the flag is cleared, ip
  /// is signalled and the element stays in _xml for the waiting caller. Other elements go to
  /// presence, message or roster handling, any other iq goes to the listener through h, and
  /// stream:features updates the SASL choice. Failures are stored as the first error.
  /// </summary>
  public void l(FValue element)  {
    try {
      c(0, element);
      _xml.a();
      _xml.m(element);
      if (_waitingForReply) {
        // IsPendingReply returning true clears the flag: pending id "7" and a reply with id "7"
        // release the waiter.
        if (!(_waitingForReply = !IsPendingReply())) {
          j2cs.ipi51w.a(ip);
          return;
        }
      }
      _xml.n(FValue.a("/"));
      FValue name = _xml.t();
      FValue prefix = _xml.ad();
      FValue ns = _xml.aa();
      if (name.e("presence")) 
        HandlePresence();
      else if (name.e("message")) 
        HandleMessage();
      else if (name.e("iq")) {
        try {
          _xml.n(FValue.a("/iq/query"));
          ns = _xml.aa();
        }
         catch (ipi51aa) {}
        if (ns.e("jabber:iq:roster")) 
          HandleRoster();
        else 
          h(element);
      }
      else if (prefix.e("stream")) {
        if (name.e("stream")) 
          throw new ipi51ah(626);
        if (name.e("features")) 
          ParseStreamFeatures();
      }
    }
     catch (ipi51aa ex) {
      if (((ipi51a)this).b == null) 
        ((ipi51a)this).b = ex;
    }
  }

  public void f(int index)  {
    if (_listener != null) 
      _listener.a(index);
  }

  /// <summary>
  /// A null error reports success as 0 "OK", but only when both stream flags are set.
  /// </summary>
  public override void a(ipi51aa error)  {
    if (_listener != null) {
      if (error != null) 
        _listener.a(error.d(), error.a());
      else if (_streamOpenSent && _streamOpenReceived) 
        _listener.a(0, FValue.a("OK"));
    }
  }

  /// <summary>
  /// Whatever the error, both stream flags are cleared so a later connection starts a new stream.
  /// </summary>
  public override void b(ipi51aa error)  {
    if (_listener != null) {
      if (error != null) 
        _listener.b(error.d(), error.a());
      else _listener.b(0, FValue.a("OK"));
    }
    _streamOpenSent = _streamOpenReceived = false;
  }

  public void e(int code, FValue description)  {
    if (_listener != null) 
      _listener.c(code, description);
  }

  public void d(FValue from, FValue text)  {
    if (_listener != null) 
      _listener.a(from, text);
  }

  /// <summary>
  /// Carries the log direction: 0 for incoming elements, 1 for sent text and 2 for progress
  /// messages, as used throughout this class.
  /// </summary>
  public void c(int direction, FValue text)  {
    if (_listener != null) 
      _listener.d(direction, text);
  }

  public void h(FValue element)  {
    if (_listener != null) 
      _listener.a(element);
  }

  public void ae()  {
    if (_listener != null) 
      _listener.a();
  }

  public void a(FValue from, int show, FValue status)  {
    if (_listener != null) 
      _listener.a(from, show, status);
  }

  public void a(FValue from, bool[] accept)  {
    if (_listener != null) 
      _listener.a(from, accept);
  }

  /// <summary>
  /// Each table's positions are the numeric codes used elsewhere: show values in _showNames and
  /// _showDescriptions, subscription states in _subscriptionNames and message types in
  /// _messageTypeNames.
  /// </summary>
  static ipi51an (){
    FValue[] values = new FValue[5];
    values[0] = FValue.a("offline");
    values[1] = FValue.a("chat");
    values[2] = FValue.a("away");
    values[3] = FValue.a("xa");
    values[4] = FValue.a("dnd");
    _showNames = values;
    values = new FValue[5];
    values[0] = FValue.a("Offline.");
    values[1] = FValue.a("Available for Chat.");
    values[2] = FValue.a("Away.");
    values[3] = FValue.a("Extended Away.");
    values[4] = FValue.a("Do Not Disturb.");
    _showDescriptions = values;
    values = new FValue[5];
    values[0] = FValue.a("none");
    values[1] = FValue.a("to");
    values[2] = FValue.a("from");
    values[3] = FValue.a("both");
    values[4] = FValue.a("remove");
    _subscriptionNames = values;
    values = new FValue[5];
    values[0] = FValue.a("normal");
    values[1] = FValue.a("chat");
    values[2] = FValue.a("groupchat");
    values[3] = FValue.a("headline");
    values[4] = FValue.a("error");
    _messageTypeNames = values;
  }
}
}
