/*
 * Logs a client in to a line-based messaging server, keeps the contact lists and chat sessions it
 * reports, and passes events on to an owner object. RunLogin sends one command per login step
 * (connect, version, info, authenticate, synchronize, go online). After each command it waits in
 * the base class's loop until the handler for the reply sets that step's flag in states. Each
 * incoming line reaches the a(byte[], bool) override, which splits it into tokens and dispatches
 * on the first token to handlers. These handlers set flags, keep the first error in the inherited
 * b field, open sessions or rebuild contact lists. Outgoing lines go through SendCommand, which
 * blocks until the active flag is set. A transfer reply that clears that flag before
 * authentication makes RunLogin disconnect and start again against the new server.
 */
using System;
using System.Collections;
using System.Security.Cryptography;
using nsoftware.core.j2cs;

namespace nsoftware.core {

/// <summary>
/// Keeps the state of one login, the contact lists built from LST replies, and a table of up to
/// MaxConnections chat sessions. Callers address sessions and contacts by 1-based index; the arrays
/// are 0-based.
/// </summary>
internal class ipi51ab : ipi51as {

  // Event directions.
  private const int DirectionIn = 0;
  /// <summary>
  /// Passed as the direction argument of a(int, int, ipi51f) when a line is reported to the owner.
  /// </summary>
  private const int DirectionOut = 1;
  private const int DirectionInfo = 2;

  // Limits.
  private const int MaxConnections = 1024;  // Total max allowed sockets (communication channels).

  // Contact lists.
  private const int ListForward = 0;
  /// <summary>
  /// These values index both lists and listNames. The reverse list is treated as the last list of a
  /// sync: its final entry triggers the merge into contacts.
  /// </summary>
  private const int ListAllow = 1;
  private const int ListBlock = 2;
  private const int ListReverse = 3;

  // Presence codes.
  private const int StatusOnline = 0;
  /// <summary>
  /// Status values index statusCodes and statusNames: h(int) sends the code at that index and s()
  /// returns the name at the current one.
  /// </summary>
  private const int StatusOffline = 1;
  private const int StatusHidden = 2;
  private const int StatusIdle = 3;
  private const int StatusAway = 4;
  private const int StatusBusy = 5;
  private const int StatusBeRightBack = 6;
  private const int StatusOnPhone = 7;
  private const int StatusOutToLunch = 8;

  // Login states.
  private const int StateConnected = 0;
  /// <summary>
  /// The values up to StateOnline are the login steps that RunLogin walks in order. StateActive is
  /// a separate flag meaning the connection may carry commands.
  /// </summary>
  private const int StateVersion = 1;
  private const int StateInfo = 2;
  private const int StateAuthenticated = 3;
  private const int StateSynchronized = 4;
  private const int StateOnline = 5;
  private const int StateActive = 6;

  /// <summary>
  /// protocolVersions is sent in the VER command; challengeKey is appended to the server's
  /// challenge token before hashing.
  /// </summary>
  private static ipi51f protocolVersions;
  private static ipi51f challengeKey;

  /// <summary>
  /// Indexed by a value from 0 to 15 in HashHex, one lookup per half byte.
  /// </summary>
  private static char[] hexDigits;

  /// <summary>
  /// Compared with the list keyword of each LST line; the matching position becomes the list index.
  /// </summary>
  private static ipi51f[] listNames;

  private int status;

  private static ipi51f[] statusCodes;
  private static ipi51f[] statusNames;

  /// <summary>
  /// Filled in the constructor with one entry per status code, keyed by code, with the matching
  /// name as the value.
  /// </summary>
  private Hashtable statusMap;

  /// <summary>
  /// Seven flags indexed by the state constants; u() is true only when every one is set.
  /// </summary>
  private bool[] states;
  /// <summary>
  /// Set from each LST line and from an LSG line whenever the group count changes.
  /// </summary>
  private int listVersion;
  private ipi51f[] groups;
  /// <summary>
  /// One array per list constant, each replaced when an LST line arrives with position 0 or 1.
  /// </summary>
  private ipi51at[][] lists;
  /// <summary>
  /// The four lists joined in list order; rebuilt only after the last reverse-list entry of a sync.
  /// </summary>
  private ipi51at[] contacts;
  private ipi51f server;
  private int serverPort;
  private ipi51f protocolVersion;
  private ipi51f authPolicy;
  private ipi51f passportAuth;
  /// <summary>
  /// Wraps to 0 once it exceeds 4294967295 or goes negative; see NextTransactionId.
  /// </summary>
  private long transactionId;
  private ipi51f user;
  private ipi51f friendlyName;
  private ipi51f password;
  /// <summary>
  /// maxSessions caps sessionCount. nextSession is where the search for a free slot starts, and it
  /// moves round-robin below maxSessions.
  /// </summary>
  private int maxSessions;
  private int sessionCount;
  private int nextSession;
  private ipi51au[] sessions;

  /// <summary>
  /// Set only when the constructor's first argument is an ipi51x; every relay method checks it for
  /// null first.
  /// </summary>
  private ipi51x owner;

  /// <summary>
  /// Sets the defaults for server, port, protocol and session limits before any login; an empty
  /// auth policy is filled in later from the INF reply.
  /// </summary>
  public ipi51ab(object c, object p) : base(c, p) {
    status = StatusOffline;
    statusMap = new Hashtable();
    states = new bool[7];
    listVersion = 0;
    groups = new ipi51f[0];
    lists = new ipi51at[4][];
    contacts = new ipi51at[0];
    server = ipi51f.a("messenger.hotmail.com");
    serverPort = 1863;
    protocolVersion = ipi51f.a("MSNP7");
    authPolicy = ipi51f.a("");
    transactionId = 0L;
    maxSessions = 64;
    sessionCount = 0;
    nextSession = 0;
    sessions = new ipi51au[MaxConnections];
    if (c is ipi51x)
      owner = (ipi51x)c;

    // Hands the base the same ipi51h.r value that SendCommand writes after every command.
    base.g(ipi51h.r);

    l(10);

    // Initialize connection status map.
    for (int i = 0; i < statusCodes.Length; i++) {
      // statusNames must be at least as long as statusCodes, or this loop throws.
      statusMap[statusCodes[i]] = statusNames[i];
    }
  }

  /// <summary>Whether we are connected, synced, and online/ready to send/receive.</summary>
  public bool u() {
    // This also needs StateActive, so clearing that flag alone makes the client count as not
    // logged in.
    for (int i = 0; i < states.Length; i++) {
      if (!states[i]) {
        return false;
      }
    }
    return true;
  }

  /// <summary>
  /// Username setter; it throws 641 while logged in, so set the name before calling l() or
  /// a(ipi51f, ipi51f).
  /// </summary>
  public void h(ipi51f newValue) {
    if (u()) {
      throw new ipi51ah(641);
    }
    user = newValue;
  }

  public ipi51f q() {
    return user;
  }

  /// <summary>
  /// Sends a request to change the display name, only while logged in and only for a non-null
  /// value. The friendlyName field is not changed here; it is updated when the REA reply arrives.
  /// </summary>
  public void l(ipi51f newValue) {
    if (u() && newValue != null) {
      // Names are sent URL-encoded, with spaces as %20.
      ipi51o encoder = new ipi51o(null, new object());
      encoder.a(newValue.f());
      encoder.g(3);
      encoder.e();
      ipi51f encoded = ipi51f.a(ipi51f.a(new ipi51f(encoder.w())).Replace("+", "%20"));
      SendCommand(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a("REA "), NextTransactionId()), ipi51f.a(" ")), user), ipi51f.a(" ")), encoded));
    }
  }

  public ipi51f h() {
    return friendlyName;
  }

  public void j(ipi51f newValue) {
    if (u()) {
      throw new ipi51ah(641);
    }
    password = newValue;
  }

  public ipi51f j() {
    return password;
  }

  /// <summary>
  /// Server and port can only change while not fully logged in (error 104 otherwise).
  /// HandleTransfer uses these setters during login, when u() is still false.
  /// </summary>
  public void i(ipi51f newValue) {
    if (u()) {
      throw new ipi51ah(104);
    }
    server = newValue;
  }

  public ipi51f m() {
    return server;
  }

  public void i(int newValue) {
    if (u()) {
      throw new ipi51ah(104);
    }
    serverPort = newValue;
  }

  public int i() {
    return serverPort;
  }

  /// <summary>
  /// Clamps the session limit between the current sessionCount and MaxConnections. With five
  /// sessions open, 2 becomes 5 and 2000 becomes 1024.
  /// </summary>
  public void f(int newValue) {
    if (newValue < sessionCount) {
      newValue = sessionCount;
    }
    if (newValue > MaxConnections) {
      newValue = MaxConnections;
    }
    maxSessions = newValue;
  }

  public int g() {
    return maxSessions;
  }

  /// <summary>
  /// Stores the status index and sends CHG with its code at once; newValue must be a valid index
  /// into statusCodes.
  /// </summary>
  public void h(int newValue) {
    status = newValue;

    SendCommand(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a("CHG "), NextTransactionId()), ipi51f.a(" ")), statusCodes[newValue]));
  }

  public int r() {
    return status;
  }

  public ipi51f s() {
    return statusNames[status];
  }

  public int o() {
    return contacts.Length;
  }

  public int t() {
    return listVersion;
  }

  /// <summary>
  /// The index is 1-based: 1 reads contacts[0]. The three accessors below follow the same rule and
  /// return other fields of the same entry.
  /// </summary>
  public ipi51f b(int index) {
    if (index > contacts.Length) {
      throw new ipi51ah(643);
    }

    return contacts[--index].c;
  }

  public ipi51f d(int index) {
    if (index > contacts.Length) {
      throw new ipi51ah(643);
    }

    return contacts[--index].b;
  }

  public int j(int index) {
    if (index > contacts.Length) {
      throw new ipi51ah(643);
    }

    return contacts[--index].a;
  }

  public ipi51f e(int index) {
    if (index > contacts.Length) {
      throw new ipi51ah(643);
    }

    return contacts[--index].d;
  }

  /// <summary>
  /// Stores the credentials and then runs the full login through l().
  /// </summary>
  public void a(ipi51f userName, ipi51f userPassword) {
    user = userName;
    password = userPassword;
    l();
  }

  /// <summary>Connects to the server.</summary>
  public void l() {
    // Sets the active flag first so that the commands sent by RunLogin don't block in
    // WaitForConnection. Login runs under the ip lock. On an ipi51aa failure the first error
    // already stored in b is rethrown, and the caught one only if none was stored.
    states[StateActive] = true; // Connect status defaults to true to allow sending cmds.
    long timer = ipi51v.a();

    try {
      lock (ip) {
        RunLogin(timer);
      }
    } catch (ipi51aa ex) {
      if (((ipi51a)this).b == null) {
        ((ipi51a)this).b = ex;
      }
      throw ((ipi51a)this).b;
    }
  }

  /// <summary>
  /// For each login step this clears its flag, sends the step's command, and waits on
  /// d(alarmThreshold) until the reply handler sets the flag. The wait also ends if the active flag
  /// is cleared. That happens on a server transfer or when the b(ipi51aa) override runs, and then
  /// the connection is closed and the sequence starts again.
  /// </summary>
  private void RunLogin(long alarmThreshold) {
    for (int i = 0; i < StateActive; i++) {
      states[i] = false;

      switch (i) {
        case StateConnected:
          a(0, DirectionInfo, ipi51f.a("Connecting to server."));
          // The StateConnected flag is set by the a(ipi51aa) override, not by a reply handler.
          b(m(), this.i());
          break;
        case StateVersion:
          a(0, DirectionInfo, ipi51f.a("Connected. Performing version handshake."));
          SendVersion(protocolVersions);
          break;
        case StateInfo:
          a(0, DirectionInfo, ipi51f.a("Looking up auth policy."));
          SendInfo();
          break;
        case StateAuthenticated:
          a(0, DirectionInfo, ipi51f.a("Authenticating."));
          SendUser();
          break;
        case StateSynchronized:
          a(0, DirectionInfo, ipi51f.a("Synchronizing lists."));
          // Finishes only when p() runs after the last reverse-list entry of the sync.
          f();
          break;
        case StateOnline:
          a(0, DirectionInfo, ipi51f.a("Setting status to \"online\"."));
          // No reply handler sets the online flag, so it is set right after the CHG command is
          // sent.
          h(StatusOnline);
          states[StateOnline] = true;
          break;
      }

      while (!states[i] && states[StateActive]) {
        ((ipi51a)this).d(alarmThreshold);
      }

      // Check connection status.
      if (!states[StateActive]) {
        a(0, DirectionInfo, ipi51f.a("Changing IMServer."));
        k();

        // Set to -1 because the loop's increment brings it back to StateConnected.
        i = -1;

        states[StateActive] = true;
      }
    }
    // The override marks the connection as up and, when no error is stored and every flag is set,
    // reports code 0 "OK" to the owner.
    a((ipi51aa)null);
  }

  /// <summary>Closes the current server connection.</summary>
  public void k() {
    // Logs out only when fully logged in, then closes every open session through k(int) with its
    // 1-based index, then closes the base connection if it is up.
    if (u()) {
      SendCommand(ipi51f.a("Out"));
    }

    for (int i = 0; i < sessions.Length; i++) {
      if (sessions[i] != null) {
        k(i + 1);
      }
    }

    if (base.u()) {
      base.k();
    }
  }

  /// <summary>
  /// Waits for the active flag before sending the version list.
  /// </summary>
  private void SendVersion(ipi51f ver) {
    WaitForConnection();

    SendCommand(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a("VER "), NextTransactionId()), ipi51f.a(" ")), ver));
  }

  private void SendInfo() {
    SendCommand(ipi51f.a(ipi51f.a("INF "), NextTransactionId()));
  }

  private void SendUser() {
    SendCommand(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a("USR "), NextTransactionId()), ipi51f.a(" ")), authPolicy), ipi51f.a(" I ")), user));
  }

  public void f() {
    SendCommand(ipi51f.a(ipi51f.a(ipi51f.a("SYN "), NextTransactionId()), ipi51f.a(" 0")));
  }

  public void c(ipi51f account, ipi51f list) {
    SendCommand(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a("REM "), NextTransactionId()), ipi51f.a(" FL ")), account), ipi51f.a(" ")), list));
    SendCommand(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a("REM "), NextTransactionId()), ipi51f.a(" AL ")), account));
  }

  public void d(ipi51f addressToAdd, ipi51f name) {
    SendCommand(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a("ADD "), NextTransactionId()), ipi51f.a(" FL ")), addressToAdd), ipi51f.a(" ")), addressToAdd), ipi51f.a(" ")), name));
    f(addressToAdd);
  }

  public void f(ipi51f addressToAdd) {
    SendCommand(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a("ADD "), NextTransactionId()), ipi51f.a(" AL ")), addressToAdd), ipi51f.a(" ")), addressToAdd));
  }

  public void g(ipi51f addressToAdd) {
    SendCommand(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a("ADD "), NextTransactionId()), ipi51f.a(" BL ")), addressToAdd), ipi51f.a(" ")), addressToAdd));
  }

  public void n() {
    SendCommand(ipi51f.a(ipi51f.a(ipi51f.a("XFR "), NextTransactionId()), ipi51f.a(" SB")));
  }

  public void c(int index, ipi51f msg) {
    sessions[index - 1].c(msg);
  }

  public void k(ipi51f command) {
    SendCommand(command);
  }

  public void b(int index, ipi51f msg) {
    if (!u()) {
      l();
    }

    sessions[index - 1].a(msg.f());
  }

  public void k(int index) {
    sessions[--index].d(ipi51f.a("BYE"));
  }

  /// <summary>
  /// Returns the current value and then increments it. If the counter holds 4294967296, it is
  /// reset, "0" is returned and the field becomes 1.
  /// </summary>
  private ipi51f NextTransactionId() {
    if (transactionId > 4294967295L || transactionId < 0L) {
      transactionId = 0L;
    }

    long current = transactionId++;
    return ipi51f.a(current.ToString());
  }

  /// <summary>
  /// Writes the command bytes and then the line terminator, then reports the line as outgoing. Code
  /// 0 reaches the owner as 1, because a(int, int, ipi51f) adds one.
  /// </summary>
  private void SendCommand(ipi51f command) {
    WaitForConnection();
    base.d(command.f());
    base.d(ipi51h.r);

    a(0, DirectionOut, command);
  }

  /// <summary>Ensures we are connected and ready to send data across the connection.</summary>
  private void WaitForConnection() {
    lock (ip) {
      while (!states[StateActive]) {
        aa();
      }
    }
  }

  /// <summary>
  /// Returns the MD5 digest as 32 hex characters, high half of each byte first. For byte 171,
  /// 171/16 = 10 and 171%16 = 11 select hexDigits[10] then hexDigits[11].
  /// </summary>
  private ipi51f HashHex(ipi51f value) {
    MD5CryptoServiceProvider md5 = new MD5CryptoServiceProvider();

    int c;
    byte[] buffer = md5.ComputeHash(value.f());
    byte[] output = new byte[buffer.Length * 2];

    for (int i = 0, j = 0; i < buffer.Length; i++, j += 2) {
      c = buffer[i] & 0xff;
      output[j] = (byte)hexDigits[c / 16];
      output[j + 1] = (byte)hexDigits[c % 16];
    }

    return new ipi51f(output);
  }

  /// <summary>
  /// Decodes a text field with the same ipi51o class and mode 3 that REA encoding uses; any
  /// exception gives an empty string instead.
  /// </summary>
  private ipi51f DecodeText(ipi51f value) {
    try {
      ipi51o decoder = new ipi51o(null, new object());
      decoder.b(value.f());
      decoder.g(3);
      decoder.ac();

      return new ipi51f(decoder.j());
    }
    catch (Exception) {
      return ipi51f.a("");
    }
  }

  /// <summary>
  /// The token after the transaction id is the version the server picked. On a "0" match an error
  /// is stored in b, but the flag is still set so RunLogin moves on.
  /// </summary>
  private void HandleVersion(ipi51m reply) {
    protocolVersion = reply.d();

    if (protocolVersion.c("0")) {
      ipi51f message = ipi51f.a("VER: server rejected version handshake");
      ((ipi51a)this).b = new ipi51ah(645, message);
    }

    states[StateVersion] = true;
  }

  /// <summary>
  /// Only the MD5 and CKI policies are accepted; the policy is kept for the USR command that
  /// follows.
  /// </summary>
  private void HandleInfo(ipi51m reply) {
    authPolicy = reply.d();

    if (!authPolicy.e("MD5") && !authPolicy.e("CKI")) {
      ipi51f message = ipi51f.a("INF: auth policy not supported");
      ((ipi51a)this).b = new ipi51ah(645, message);
    }

    states[StateInfo] = true;
  }

  /// <summary>
  /// The reply is handled in one of three ways. On OK, the next token must equal user, the display
  /// name is decoded and the step is marked done. With the policy and "S", the next token plus the
  /// password is hashed and sent back under the same transaction id. Anything else stores error
  /// 646.
  /// </summary>
  private void HandleUser(ipi51m reply, ipi51f trId) {
    ipi51f tmp = reply.d();
    ipi51f message = ipi51f.a("");
    if (!tmp.e(ipi51f.a(authPolicy)) && !tmp.e("OK")) {
      message = ipi51f.a("during auth");
      ((ipi51a)this).b = new ipi51ah(646, message);
    }
    if (tmp.e("OK")) {
      if (!user.e(ipi51f.a(reply.d()))) {
        message = ipi51f.a("wrong user");
        ((ipi51a)this).b = new ipi51ah(646, message);
      } else {
        friendlyName = DecodeText(reply.d());
      }

      states[StateAuthenticated] = true;
    }
    else if (!reply.d().e("S")) {
      message = ipi51f.a("during auth");
      ((ipi51a)this).b = new ipi51ah(646, message);
    }
    else {
      // For policy MD5 and a reply "USR 3 MD5 S abc", the line sent is "USR 3 MD5 S " followed by
      // the hex MD5 of "abc" plus the password. The step stays open until the OK reply.
      try {
        ipi51f token = reply.d();
        ipi51f resp = HashHex(ipi51f.a(token, password));

        // sending the response
        SendCommand(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a("USR "), trId), ipi51f.a(" ")), tmp), ipi51f.a(" S ")), resp));
      } catch (ipi51aa ex) {
        if (((ipi51a)this).b == null) {
          ((ipi51a)this).b = ex;
        }
      }
    }
  }

  /// <summary>
  /// For NS the next token is "host" or "host:port", with 1863 as the default port, so "host:1864"
  /// gives port 1864. SB replies open a chat session, with the transaction id passed as its first
  /// argument.
  /// </summary>
  private void HandleTransfer(ipi51m reply, ipi51f trId) {
    ipi51f kind = reply.d();

    ipi51f message = ipi51f.a("");

    int port = 1863;

    if (kind.e("NS")) {
      message = reply.d();

      if (message.f(":") >= 0) {
        port = int.Parse(message.a(message.f(":") + 1));
        message = ipi51f.a(message.a(0, message.f(":")));
      }

      // Before authentication the new server is stored and the active flag is cleared, so RunLogin
      // closes the connection and starts again there; after authentication the move happens at
      // once.
      if (!states[StateAuthenticated]) {
        try {
          i(message);
          i(port);
          states[StateActive] = false;
        } catch (ipi51aa ex) {
          if (((ipi51a)this).b == null) {
            ((ipi51a)this).b = ex;
          }
        }
      }
      else {
        TransferServer(message, port);
      }
    }
    else if (kind.e("SB")) {
      OpenSession(reply, trId, true);
    }
  }

  /// <summary>
  /// Does nothing when sessionCount has reached maxSessions. sessionCount is raised by the g(int)
  /// callback, not here. The slot search starts at nextSession and wraps modulo maxSessions.
  /// </summary>
  private void OpenSession(ipi51m reply, ipi51f username, bool wasRequested) {
    if (sessionCount < maxSessions) {
      ipi51f host = reply.d();
      int port = 1863;

      if (host.f(":") >= 0) {
        port = int.Parse(host.a(host.f(":") + 1));
        host = ipi51f.a(host.a(0, host.f(":")));
      }

      while (sessions[nextSession] != null) {
        nextSession = (nextSession + 1) % maxSessions;
      }

      sessions[nextSession] = new ipi51au(username, this, wasRequested);
      sessions[nextSession].sp = nextSession;

      // A CKI token is followed by the session's cookie, which is stored in the session before it
      // connects.
      if (reply.d().e("CKI")) {
        sessions[nextSession].f = reply.d();
      }

      // If the connection fails, the session is closed, any second failure is ignored, and the
      // slot is freed.
      try {
        sessions[nextSession].b(host, port);
      }
      catch (ipi51aa) {
        try {
          sessions[nextSession].k();
        }
        catch (ipi51aa) {
          // Do nothing.
        }

        sessions[nextSession] = null;
      }
    }
  }

  /// <summary>
  /// Closes the current connection with the active flag set, then connects to the new host. A
  /// failure is stored as error 645 with an "XFR: " prefix, unless an error is already stored.
  /// </summary>
  private void TransferServer(ipi51f host, int port) {
    try {
      a(0, DirectionInfo, ipi51f.a("Transfering servers."));
      states[StateConnected] = false;
      states[StateActive] = true;
      k();

      while (u()) {
        aa();
      }

      states[StateConnected] = false;

      b(host, port);
    } catch (ipi51aa ex) {
      if (((ipi51a)this).b == null) {
        ipi51f message = ipi51f.a(ipi51f.a("XFR: "), ex.a());
        ((ipi51a)this).b = new ipi51ah(645, message);
      }
    }
  }

  /// <summary>
  /// Answers a challenge by hashing its token with challengeKey. The QRY line is sent with its
  /// terminator, then the hash bytes are written directly with no terminator after them.
  /// </summary>
  private void HandleChallenge(ipi51m reply, ipi51f trId) {
    ipi51f message = ipi51f.a("");
    if (trId.c("0")) {
      try {
        ipi51f token = reply.d();
        ipi51f resp = HashHex(ipi51f.a(token, challengeKey));
        SendCommand(ipi51f.a(ipi51f.a(ipi51f.a("QRY "), NextTransactionId()), ipi51f.a("")));
        base.d(resp.f());
        a(0, DirectionOut, resp);
      } catch (ipi51aa ex) {
        if (((ipi51a)this).b == null) {
          message = ipi51f.a(ipi51f.a("CHL: "), ex.a());
          ((ipi51a)this).b = new ipi51ah(645, message);
        }
      }
    } else {
      message = ipi51f.a("CHL: server sent an invalid challenge");
      ((ipi51a)this).b = new ipi51ah(646, message);
    }
  }

  /// <summary>
  /// Turns a numeric server error into "code: text", such as "911: authentication failed". Unknown
  /// codes get the general text. The result replaces any stored error as 640 and is also passed to
  /// the owner.
  /// </summary>
  private void HandleError(int code) {
    ipi51f message = ipi51f.a(code + ": ");
    switch (code) {
      case 200:
        message = ipi51f.a(message, ipi51f.a("syntax error"));
        break;
      case 201:
        message = ipi51f.a(message, ipi51f.a("invalid parameter"));
        break;
      case 205:
        message = ipi51f.a(message, ipi51f.a("invalid user"));
        break;
      case 206:
        message = ipi51f.a(message, ipi51f.a("domain name missing"));
        break;
      case 207:
        message = ipi51f.a(message, ipi51f.a("already logged in"));
        break;
      case 208:
        message = ipi51f.a(message, ipi51f.a("invalid username"));
        break;
      case 209:
        message = ipi51f.a(message, ipi51f.a("invalid fusername"));
        break;
      case 210:
        message = ipi51f.a(message, ipi51f.a("user list full"));
        break;
      case 215:
        message = ipi51f.a(message, ipi51f.a("user already there"));
        break;
      case 216:
        message = ipi51f.a(message, ipi51f.a("user already on list"));
        break;
      case 217:
        message = ipi51f.a(message, ipi51f.a("user not online"));
        break;
      case 218:
        message = ipi51f.a(message, ipi51f.a("already in mode"));
        break;
      case 219:
        message = ipi51f.a(message, ipi51f.a("user is in the opposite list"));
        break;
      case 280:
        message = ipi51f.a(message, ipi51f.a("switchboard failed"));
        break;
      case 281:
        message = ipi51f.a(message, ipi51f.a("transfer to switchboard failed"));
        break;
      case 300:
        message = ipi51f.a(message, ipi51f.a("required field missing"));
        break;
      case 302:
        message = ipi51f.a(message, ipi51f.a("not logged in"));
        break;
      case 500:
        message = ipi51f.a(message, ipi51f.a("internal server error"));
        break;
      case 501:
        message = ipi51f.a(message, ipi51f.a("database server error"));
        break;
      case 510:
        message = ipi51f.a(message, ipi51f.a("file operation failed"));
        break;
      case 520:
        message = ipi51f.a(message, ipi51f.a("memory allocation failed"));
        break;
      case 600:
        message = ipi51f.a(message, ipi51f.a("server is busy"));
        break;
      case 601:
        message = ipi51f.a(message, ipi51f.a("server is unavaliable"));
        break;
      case 602:
        message = ipi51f.a(message, ipi51f.a("peer nameserver is down"));
        break;
      case 603:
        message = ipi51f.a(message, ipi51f.a("database connection failed"));
        break;
      case 604:
        message = ipi51f.a(message, ipi51f.a("server is going down"));
        break;
      case 707:
        message = ipi51f.a(message, ipi51f.a("could not create connection"));
        break;
      case 711:
        message = ipi51f.a(message, ipi51f.a("write is blocking"));
        break;
      case 712:
        message = ipi51f.a(message, ipi51f.a("session is overloaded"));
        break;
      case 713:
        message = ipi51f.a(message, ipi51f.a("too many active users"));
        break;
      case 714:
        message = ipi51f.a(message, ipi51f.a("too many sessions"));
        break;
      case 715:
        message = ipi51f.a(message, ipi51f.a("not expected"));
        break;
      case 717:
        message = ipi51f.a(message, ipi51f.a("bad friend file"));
        break;
      case 911:
        message = ipi51f.a(message, ipi51f.a("authentication failed"));
        break;
      case 913:
        message = ipi51f.a(message, ipi51f.a("not allowed when offline"));
        break;
      case 920:
        message = ipi51f.a(message, ipi51f.a("not accepting new users"));
        break;
      case 924:
        message = ipi51f.a(message, ipi51f.a("passport account not yet verified"));
        break;
      default:
        message = ipi51f.a(message, ipi51f.a("general unspecified server error"));
        break;
    }

    ((ipi51a)this).b = new ipi51ah(640, message);
    d(code, message);
  }

  /// <summary>
  /// An empty value counts as numeric, since the loop runs zero times.
  /// </summary>
  private bool IsNumeric(ipi51f value) {
    for (int i = 0; i < value.d(); i++) {
      if (!char.IsDigit(value.b(i))) {
        return false;
      }
    }

    return true;
  }

  public void d(int code, ipi51f desc) {
    if (owner != null) {
      owner.c(code, desc);
    }
  }

  /// <summary>
  /// Adds one to the code before passing it on, so internal code 0 reaches the owner as 1.
  /// </summary>
  public void a(int code, int direction, ipi51f desc) {
    if (owner != null) {
      owner.a(code + 1, direction, desc);
    }
  }

  /// <summary>
  /// Called when a session opens; the session count rises here, and the owner gets the slot as a
  /// 1-based index.
  /// </summary>
  public void g(int index) {
    sessionCount++;
    if (owner != null) {
      owner.a(index + 1);
    }
  }

  /// <summary>
  /// The relays below convert 0-based session slots to the owner's 1-based numbering.
  /// </summary>
  public void a(int index, ipi51f userName, ipi51f friendlyname) {
    if (owner != null) {
      owner.a(index + 1, userName, friendlyname);
    }
  }

  public void a(int index, ipi51f userName, ipi51f friendlyname, byte[] pic) {
    if (owner != null) {
      owner.a(index + 1, userName, friendlyname, new ipi51f(pic));
    }
  }

  public void a(int index, ipi51f userName) {
    if (owner != null) {
      owner.d(index + 1, userName);
    }
  }

  /// <summary>
  /// Called when a session closes: lowers the count, frees the slot for OpenSession's search, and
  /// reports the 1-based index.
  /// </summary>
  public void c(int index) {
    sessionCount--;
    sessions[index] = null;
    if (owner != null) {
      owner.b(index + 1);
    }
  }

  /// <summary>
  /// Passes the logged-in user and the first argument to the owner.
  /// </summary>
  public void b(ipi51f name, ipi51f statusText) {
    if (owner != null) {
      owner.a(user, name);
    }
  }

  /// <summary>
  /// Maps a three-letter presence code to its display name, with unknown codes getting a fixed
  /// message; the owner receives both the raw code and the text.
  /// </summary>
  public void a(ipi51f userName, ipi51f friendly, ipi51f statusCode) {
    if (owner != null) {
      string statusText;

      switch (ipi51f.a(statusCode)) {
        case "NLN":
          statusText = ipi51f.a(statusNames[StatusOnline]);
          break;
        case "FLN":
          statusText = ipi51f.a(statusNames[StatusOffline]);
          break;
        case "HDN":
          statusText = ipi51f.a(statusNames[StatusHidden]);
          break;
        case "IDL":
          statusText = ipi51f.a(statusNames[StatusIdle]);
          break;
        case "AWY":
          statusText = ipi51f.a(statusNames[StatusAway]);
          break;
        case "BSY":
          statusText = ipi51f.a(statusNames[StatusBusy]);
          break;
        case "BRB":
          statusText = ipi51f.a(statusNames[StatusBeRightBack]);
          break;
        case "PHN":
          statusText = ipi51f.a(statusNames[StatusOnPhone]);
          break;
        case "LUN":
          statusText = ipi51f.a(statusNames[StatusOutToLunch]);
          break;
        default:
          statusText = "Invalid status code.";
          break;
      }

      owner.a(userName, friendly, statusCode, ipi51f.a(statusText));
    }
  }

  /// <summary>
  /// Marks the sync step done, which lets RunLogin go on to setting the status online.
  /// </summary>
  public void p() {
    states[StateSynchronized] = true;
    if (owner != null) {
      owner.a();
    }
  }

  /// <summary>
  /// Marks the connection as up. The owner hears of it only when no error is stored and every state
  /// flag is set.
  /// </summary>
  public override void a(ipi51aa error) {
    states[StateConnected] = true;
    if (((ipi51a)this).b == null && owner != null && u()) {
      if (error != null) {
        owner.a(error.d(), error.a());
      }
      else {
        owner.a(0, ipi51f.a("OK"));
      }
    }
  }

  /// <summary>
  /// Reports the disconnect under the same conditions, then clears the active flag, which ends
  /// RunLogin's wait and makes WaitForConnection block.
  /// </summary>
  public override void b(ipi51aa error) {
    if (((ipi51a)this).b == null && owner != null && u()) {
      if (error != null) {
        owner.b(error.d(), error.a());
      }
      else {
        owner.b(0, ipi51f.a("OK"));
      }
    }
    states[StateActive] = false;
  }

  /// <summary>Fires upon receipt of a network message. This event fires even when a command indicates an error condition.</summary>
  public override void a(byte[] data, bool isEol) {
    // Every line is reported as incoming before it is parsed, error replies included.
    ipi51f message = new ipi51f(data);
    a(0, DirectionIn, message);

    ipi51f command = ipi51f.a("");
    ipi51f firstParam = ipi51f.a("");
    ipi51f desc = ipi51f.a("");

    ipi51m tokens = new ipi51m(message);

    try {
      // The second token is usually the transaction id; for NLN and FLN it is the first real
      // field.
      command = tokens.d();
      firstParam = tokens.d();

      // A numeric first token is a server error code.
      if (IsNumeric(command)) {
        HandleError(int.Parse(ipi51f.a(command)));
      }

      else if (command.e("VER")) {
        HandleVersion(tokens);
      }

      else if (command.e("INF")) {
        HandleInfo(tokens);
      }

      else if (command.e("USR")) {
        HandleUser(tokens, firstParam);
      }

      else if (command.e("XFR")) {
        HandleTransfer(tokens, firstParam);
      }

      else if (command.e("MSPAuth:")) {
        passportAuth = firstParam;
      }

      else if (command.e("CHL")) {
        HandleChallenge(tokens, firstParam);
      }

      else if (command.e("REA")) {
        // The second field after the transaction id must equal user; if it doesn't, the stored
        // name is kept and error 646 is recorded.
        ipi51f username = tokens.d();

        if (!user.e(ipi51f.a(tokens.d()))) {
          if (((ipi51a)this).b == null) {
            desc = ipi51f.a("REA: wrong user");
            ((ipi51a)this).b = new ipi51ah(646, desc);
          }
        } else {
          friendlyName = DecodeText(tokens.d());
        }

        b(friendlyName, username);
      }

      else if (command.e("RNG")) {
        // An incoming invitation; the session opens with wasRequested set to false.
        OpenSession(tokens, firstParam, false);
      }

      else if (command.e("ILN")) {
        ipi51f statusCode = tokens.d();
        ipi51f username = tokens.d();
        ipi51f friendlyname = DecodeText(tokens.d());

        a(username, friendlyname, statusCode);
      }

      else if (command.e("NLN")) {
        ipi51f statusCode = firstParam;
        ipi51f username = tokens.d();
        ipi51f friendlyname = DecodeText(tokens.d());

        a(username, friendlyname, statusCode);
      }

      else if (command.e("FLN")) {
        // An offline notice carries only the account, which is also passed as the display name.
        ipi51f username = firstParam;
        a(username, username, ipi51f.a("FLN"));
      }

      else if (command.e("LSG")) {
        // Fields after the transaction id are serial, unique serial, total groups, group id,
        // encoded name and one more number. For "LSG 4 10 1 3 0 Friends 0", groups becomes an
        // array of three if its length isn't already three, listVersion becomes 10, and groups[0]
        // becomes "Friends".
        int uniqueserial = 0;
        int totalgroups = 0;
        int groupid = 0;
        int i = 0;
        int serialnumber = 0;

        ipi51f groupname = ipi51f.a("");

        serialnumber = int.Parse(ipi51f.a(tokens.d()));
        uniqueserial = int.Parse(ipi51f.a(tokens.d()));
        totalgroups = int.Parse(ipi51f.a(tokens.d()));
        groupid = int.Parse(ipi51f.a(tokens.d()));
        groupname = DecodeText(tokens.d());
        i = int.Parse(ipi51f.a(tokens.d()));

        if (groups.Length != totalgroups) {
          groups = new ipi51f[totalgroups];
          listVersion = serialnumber;
        }

        groups[groupid] = groupname;
      }

      else if (command.e("LST")) {
        ipi51f listKeyword;
        ipi51f accountName = ipi51f.a("");
        ipi51f friendlyname = ipi51f.a("");

        int list = 0;
        int indexOfGroup = 0;
        int positionInList = 0;
        int totalListNumber = 0;

        listKeyword = tokens.d();

        for (int j = 0; j < listNames.Length; j++) {
          if (listKeyword.e(ipi51f.a(listNames[j]))) {
            list = j;
          }
        }

        listVersion = int.Parse(ipi51f.a(tokens.d()));
        positionInList = int.Parse(ipi51f.a(tokens.d()));
        totalListNumber = int.Parse(ipi51f.a(tokens.d()));

        // An empty list arrives with position 0 and total 0, so it still gets a zero-length array.
        if (positionInList <= 1) {
          lists[list] = new ipi51at[totalListNumber];
        }

        if (totalListNumber != 0) {
          // grab the username/friendly name from the message
          accountName = tokens.d();
          friendlyname = DecodeText(tokens.d());

          if (tokens.f()) { // if there is another field
            ipi51m groupTokens = new ipi51m(tokens.d(), ipi51f.a(","));
            indexOfGroup = int.Parse(ipi51f.a(groupTokens.d()));
          }

          lists[list][positionInList - 1] = new ipi51at(list, accountName, friendlyname, groups[indexOfGroup]);
        }

        // After the last reverse-list entry, all four lists are joined. With forward 2, allow 1,
        // block 0 and reverse 3, contacts gets six entries in that order.
        if ((list == ListReverse) && (positionInList == totalListNumber)) {
          int totalContacts = 0;
          for (int k = 0; k < lists.Length; k++) {
            totalContacts += lists[k].Length;
          }

          contacts = new ipi51at[totalContacts];

          int totcounter = 0;
          for (int n = 0; n < lists.Length; n++) {
            for (int m = 0; (m < lists[n].Length) && (totcounter < contacts.Length); m++, totcounter++) {
              contacts[totcounter] = lists[n][m];
            }
          }

          p();
        }
      }
    }
    catch (FormatException) {
      // A number that fails to parse stores error 646 naming the command, unless an error is
      // already stored. Any other exception is dropped, and changes already made by the handler
      // stay in place.
      if (((ipi51a)this).b == null) {
        desc = ipi51f.a(command, ipi51f.a(": malformed command parameter"));
        ((ipi51a)this).b = new ipi51ah(646, desc);
      }
    }
    catch (Exception) {
      // Do nothing.
    }
  }
}
}
