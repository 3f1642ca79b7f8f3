/*
 * Runs one outgoing TCP connection, either direct or through an HTTP CONNECT tunnel or a SOCKS4,
 * SOCKS4a or SOCKS5 proxy, and passes its events to an ipi51n listener. A connect call aims the
 * wrapped ipi51w socket at the proxy or at the remote host. When a timeout is set, the call blocks
 * until the state leaves Connecting. Progress comes in through the internal e(ipi51aa) and
 * e(byte[], bool) methods: until the handshake ends they drive the tunnel or SOCKS exchange, then
 * FinishConnect marks the link connected and pushes the stored line settings to the socket. The
 * first error is kept in base.b and stops further handshake processing. Events raised off the
 * thread held in it are queued in pendingEvents and delivered when that thread runs m or
 * a(Thread).
 */
namespace nsoftware.core {
  using System;
  using System.Threading;

  class ipi51as : ipi51a {
    /// <summary>
    /// These five public values are 0 to 4, the same values as the private Firewall constants
    /// below.
    /// </summary>
    public const int iu = 0;
    public const int iv = 1;
    public const int iw = 2;
    public const int ix = 3;
    public const int iy = 4;

    /// <summary>
    /// SOCKS address type bytes, written first in the array GetSocksAddress builds.
    /// </summary>
    private const int AddressIPv4 = 1;
    private const int AddressDomain = 3;

    /// <summary>
    /// Every property setter below is allowed only in Disconnected or Disconnecting; in the other
    /// two states it throws, each setter with its own code.
    /// </summary>
    private const int StateDisconnected = 0;
    private const int StateConnecting = 1;
    private const int StateConnected = 2;
    private const int StateDisconnecting = 3;

    private const int FirewallNone = 0;
    private const int FirewallTunnel = 1;
    private const int FirewallSocks4 = 2;
    private const int FirewallSocks5 = 3;
    private const int FirewallSocks4a = 4;

    /// <summary>
    /// Wait mode is chosen when a timeout is set, so connect and disconnect block until the state
    /// changes; NoWait returns at once.
    /// </summary>
    private const int ModeWait = 1;
    private const int ModeNoWait = 2;

    /// <summary>
    /// SOCKS4 reply code for a granted request; the codes after it index socks4Errors.
    /// </summary>
    private const int Socks4Granted = 90;

    private static j2cs.ipi51f httpVersion = j2cs.ipi51f.a("HTTP/1.0");
    /// <summary>
    /// Indexed directly by the SOCKS5 reply code 1 to 8; entry 0 is the success code and never
    /// shown.
    /// </summary>
    private static j2cs.ipi51f[] socks5Errors = new j2cs.ipi51f[] {j2cs.ipi51f.a(""), j2cs.ipi51f.a("General SOCKS server failure."), j2cs.ipi51f.a("Connection not allowed by ruleset."), j2cs.ipi51f.a("Network unreachable."), j2cs.ipi51f.a("Host unreachable."), j2cs.ipi51f.a("Connection refused."), j2cs.ipi51f.a("TTL expired."), j2cs.ipi51f.a("Command not supported."), j2cs.ipi51f.a("Address type not supported.")};
    /// <summary>
    /// Indexed by the SOCKS4 reply code minus 90, so 91 maps to entry 1 and 93 to entry 3.
    /// </summary>
    private static j2cs.ipi51f[] socks4Errors = new j2cs.ipi51f[] {j2cs.ipi51f.a(""), j2cs.ipi51f.a("Request rejected or failed."), j2cs.ipi51f.a("Request rejected because SOCKS server cannot connect to identd on the client."), j2cs.ipi51f.a("Request rejected because the client program and identd report different user-ids.")};

    /// <summary>
    /// Set only when the owner passed to the constructor is an ipi51n; otherwise events are raised
    /// but nothing receives them.
    /// </summary>
    private ipi51n listener;
    private ipi51ao socket;
    private int state = 0;
    /// <summary>
    /// SOCKS5 handshake position: 1 greeting sent, 2 credentials sent, 3 connect request sent, 4
    /// bound address being read, 0 failed.
    /// </summary>
    private int socks5Step = 0;
    private int connectMode;
    private int firewallType = 0;
    private int firewallPort;
    private int remotePort;
    private bool acceptData = true;
    private byte[] eol = ipi51h.j;
    private int maxLineLength = 2048;
    private j2cs.ipi51f firewallHost = j2cs.ipi51f.a("");
    private j2cs.ipi51f remoteHost = j2cs.ipi51f.a("");
    private j2cs.ipi51f firewallUser = j2cs.ipi51f.a("");
    private j2cs.ipi51f firewallPassword = j2cs.ipi51f.a("");
    private j2cs.ipi51f proxyAuthorization = j2cs.ipi51f.a("");
    /// <summary>
    /// Raw bytes added after the generated CONNECT request lines.
    /// </summary>
    private byte[] tunnelHeaders = ipi51h.j;
    private ipi51aw lineBuffer = new ipi51aw();
    /// <summary>
    /// Status line of the tunnel reply, without a trailing carriage return; null until the first
    /// full line has arrived.
    /// </summary>
    private byte[] tunnelStatus;
    private ipi51p pendingEvents;
    /// <summary>
    /// Cleared while FinishConnect raises the connected event, so m does not call socket.q() during
    /// that time.
    /// </summary>
    private bool pumpSocket = true;

    public ipi51as(Object owner, Object lockObject):this(owner, (System.Net.Sockets.Socket)null, lockObject) {}

    /// <summary>
    /// Any owner that is not an ipi51n is ignored. The socket wrapper gets the same lock object, so
    /// this class and the socket share one lock.
    /// </summary>
    public ipi51as(Object owner, System.Net.Sockets.Socket existingSocket, Object lockObject) : base(lockObject) {
      if(owner is ipi51n) {
        this.listener = (ipi51n)owner;
      }
      this.pendingEvents = new ipi51p(this);
      this.socket = new ipi51w(this, existingSocket, lockObject);
    }

    /// <summary>
    /// Passing a null thread flushes events still queued in pendingEvents, so none stay behind once
    /// no thread is set to deliver them.
    /// </summary>
    protected void a(System.Threading.Thread thread) {
      base.a(thread);
      ((ipi51a)socket).a(thread);
      if(thread == null) {
        pendingEvents.b();
      }
    }
    /// <summary>
    /// Only the thread stored in it delivers queued events and pumps the socket here; calls from
    /// other threads only run the base wait.
    /// </summary>
    internal override void m(int timeout) {
      base.m(timeout);

      if(System.Threading.Thread.CurrentThread == it) {
        pendingEvents.b();
        if(pumpSocket == true) {
          socket.q();
        }
      }
    }

    public override void e(bool value) {
      base.e(value);
      ((ipi51h)socket).e(value);
    }

    /// <summary>
    /// Allowed only while disconnected; in any other state this throws 12000.
    /// </summary>
    public void a(Object value) {
      lock(ip) {
        if(state != StateDisconnected) {
          throw(new ipi51aa(12000));
        }

        socket.a(value);
      }
    }

    /// <summary>
    /// Returns null unless connected.
    /// </summary>
    public Object @as() {
      lock(ip) { return (state == StateConnected) ? socket.h() : null; }
    }

    /// <summary>
    /// Sets the target and then connects. Both setters throw if a connection is already open or
    /// opening.
    /// </summary>
    public void b(j2cs.ipi51f host, int port) {
      aa(host);
      o(port);
      c(true);
    }

    public void k() {
      c(false);
    }

    public void f(byte[] data) {
      d(data);
    }

    public j2cs.ipi51f a5() {
      j2cs.ipi51f result = firewallHost;
      return result;
    }

    public void ac(j2cs.ipi51f value) {
      lock(ip) {
        if(state == StateDisconnected || state == StateDisconnecting) {
          firewallHost = value != null ? value : ipi51h.l;
        }
        else {
          throw(new ipi51aa(502));
        }
      }
    }

    public int a2() {
      int result = firewallPort;
      return result;
    }

    public void r(int value) {
      lock(ip) {
        if(state == StateDisconnected || state == StateDisconnecting) {
          firewallPort = value;
        }
        else {
          throw(new ipi51aa(503));
        }
      }
    }

    public int ax() {
      int result = firewallType;
      return result;
    }

    /// <summary>
    /// Changing the type also fills a default port when none is set. For example, choosing the
    /// tunnel type with port 0 sets port 80.
    /// </summary>
    public void t(int value) {
      lock(ip) {
        if(state == StateDisconnected || state == StateDisconnecting) {
          firewallType = value;
          // The default port is filled in only when none has been set. A tunnel gets 80; every
          // other type gets 1080.
          if(firewallPort == 0) {
            firewallPort = value == FirewallTunnel ? 80 : 1080;
          }
        }
        else {
          throw(new ipi51aa(501));
        }
      }
    }

    /// <summary>
    /// Empty user and password clear the value. Otherwise the text user:password is encoded through
    /// ipi51o and stored as the value SendTunnelRequest places after "basic".
    /// </summary>
    private void UpdateProxyAuthorization() {
      if(firewallUser.d() == 0 && firewallPassword.d() == 0) {
        proxyAuthorization = j2cs.ipi51f.a("");
      }
      else {
        ipi51o encoder = new ipi51o(null, new Object());
        encoder.lx = 1;
        encoder.a(ipi51r.c(j2cs.ipi51f.a(j2cs.ipi51f.a(firewallUser, j2cs.ipi51f.a(":")), firewallPassword)));
        // A failure at this step is ignored, and whatever ipi51o holds is still stored.
        try {
          encoder.f(4);
        }
        catch(ipi51aa) {}
        proxyAuthorization = ipi51r.b(encoder.w());
      }
    }

    public j2cs.ipi51f am() {
      j2cs.ipi51f result = firewallUser;
      return result;
    }

    /// <summary>
    /// Each change of user or password rebuilds proxyAuthorization. A value set by ab is kept only
    /// until the next such change.
    /// </summary>
    public void z(j2cs.ipi51f value) {
      lock(ip) {
        if(state == StateDisconnected || state == StateDisconnecting) {
          firewallUser = value != null ? value : ipi51h.l;
          UpdateProxyAuthorization();
        }
        else {
          throw(new ipi51aa(504));
        }
      }
    }

    public j2cs.ipi51f a4() {
      j2cs.ipi51f result = firewallPassword;
      return result;
    }

    public void y(j2cs.ipi51f value) {
      lock(ip) {
        if(state == StateDisconnected || state == StateDisconnecting) {
          firewallPassword = value != null ? value : ipi51h.l;
          UpdateProxyAuthorization();
        }
        else {
          throw(new ipi51aa(505));
        }
      }
    }

    public j2cs.ipi51f a6() {
      j2cs.ipi51f result = proxyAuthorization;
      return result;
    }

    public void ab(j2cs.ipi51f value) {
      lock(ip) {
        if(state == StateDisconnected || state == StateDisconnecting) {
          proxyAuthorization = value != null ? value : ipi51h.l;
        }
        else {
          throw(new ipi51aa(506));
        }
      }
    }

    public byte[] a3() {
      byte[] result = tunnelHeaders;
      return result;
    }

    /// <summary>
    /// Copies the bytes, so later changes to the caller's array do not affect the stored headers.
    /// Null clears them.
    /// </summary>
    public void b(byte[] data, int offset, int length) {
      lock(ip) {
        if(state == StateDisconnected || state == StateDisconnecting) {
          if(data == null) {
            tunnelHeaders = ipi51h.j;
          }
          else {
            tunnelHeaders = new byte[length];
            j2cs.ipi51v.a((Array)data, offset, (Array)tunnelHeaders, 0, length);
          }
        }
        else {
          throw(new ipi51aa(507));
        }
      }
    }

    public void e(byte[] data) {
      b(data, 0, data == null ? 0 : data.Length);
    }

    public void x(j2cs.ipi51f value) {
      lock(ip) {
        socket.a(j2cs.ipi51f.a(value));
      }
    }

    public j2cs.ipi51f an() {
      j2cs.ipi51f result = j2cs.ipi51f.a(socket.e());
      return result;
    }

    public void u(int value) {
      lock(ip) {
        socket.g(value);
      }
    }

    public int ao() {
      int result = socket.r();
      return result;
    }

    public void aa(j2cs.ipi51f value) {
      lock(ip) {
        if(state == StateDisconnected || state == StateDisconnecting) {
          remoteHost = value != null ? value : ipi51h.l;
        }
        else {
          throw(new ipi51aa(101));
        }
      }
    }

    public j2cs.ipi51f a0() {
      j2cs.ipi51f result = remoteHost;
      return result;
    }

    public void o(int value) {
      lock(ip) {
        if(state == StateDisconnected || state == StateDisconnecting) {
          remotePort = value;
        }
        else {
          throw(new ipi51aa(100));
        }
      }
    }

    public int aq() {
      int result = remotePort;
      return result;
    }

    /// <summary>
    /// Rejects a connect while connecting or connected. A disconnect is accepted in any state.
    /// </summary>
    public void c(bool connect) {
      long startTime;

      lock(ip) {
        if(connect == true) {
          if(state == StateConnecting) {
            throw(new ipi51aa(1105));
          }
          else if(state == StateConnected) {
            throw(new ipi51aa(104));
          }
        }

        // A zero timeout gives a start time of 0, which a(bool, long) reads as no-wait mode.
        startTime = ir == 0 ? 0 : j2cs.ipi51v.a();
        a(connect, startTime);
      }
    }

    /// <summary>
    /// Starts a connect or a disconnect under the caller's lock and, in wait mode, loops in base.d
    /// until the state moves away from the value it had at the start.
    /// </summary>
    internal void a(bool connect, long startTime) {
      if(connect == true) {
        // With a proxy type set, the TCP link goes to the proxy; remoteHost and remotePort are
        // sent later inside the handshake.
        if(firewallType != FirewallNone) {
          socket.b(j2cs.ipi51f.a(firewallHost));
          socket.d(firewallPort);
        }
        else {
          socket.b(j2cs.ipi51f.a(remoteHost));
          socket.d(remotePort);
        }

        state = StateConnecting;
        // Clears any earlier error so that e(byte[], bool) will handle handshake data for this
        // attempt.
        base.b = null;
      }
      else {
        // If socket.z() returns true, the disconnect ends here and the state is left as it is.
        if(socket.z() == true) {
          return;
        }
        state = StateDisconnecting;
      }

      connectMode = startTime == 0 ? ModeNoWait : ModeWait;
      int startState = state;
      socket.l(ir);
      socket.d(true);
      try {
        socket.a(connect, startTime);
      }
      catch(ipi51aa ex) {
        state = StateDisconnected;
        throw(ex);
      }

      // For example, a connect starts in Connecting, and the loop ends once FinishConnect sets
      // Connected or an error path sets Disconnected.
      if(connectMode == ModeWait) {
        while(startState == state) {
          try {
            base.d(startTime);
          }
          catch(ipi51aa ex) {
            state = StateDisconnected;
            socket.a(false, 0);
            throw(ex);
          }
        }
      }
    }

    public bool u() {
      bool result = state == StateConnected;
      return result;
    }

    /// <summary>
    /// The value is always stored, but goes to the socket only while connected; otherwise
    /// ApplySocketSettings sends it after connecting.
    /// </summary>
    public void f(bool value) {
      lock(ip) {
        acceptData = value;
        if(state == StateConnected) {
          socket.d(value);
        }
      }
    }

    public bool al() {
      bool result = acceptData;
      return result;
    }

    public void g(byte[] data) {
      c(data, 0, data == null ? 0 : data.Length);
    }

    /// <summary>
    /// Copies length bytes from offset. Null clears the terminator. As with acceptData, the socket
    /// gets the value now only when connected.
    /// </summary>
    public void c(byte[] data, int offset, int length) {
      lock(ip) {
        if(data == null) {
          eol = ipi51h.j;
        }
        else {
          eol = new byte[length];
          j2cs.ipi51v.a((Array)data, offset, (Array)eol, 0, length);
        }
        if(state == StateConnected) {
          socket.b(eol);
        }
      }
    }

    public byte[] at() {
      byte[] result = eol;
      return result;
    }

    public void d(byte[] data) {
      a(data, 0, data.Length);
    }

    /// <summary>
    /// Sending is allowed only while connected; otherwise this throws 1117.
    /// </summary>
    public void a(byte[] data, int offset, int length) {
      lock(ip) {
        if(state == StateConnected) {
          socket.a(data, (long)offset, length);
        }
        else {
          throw(new ipi51aa(1117));
        }
      }
    }

    /// <summary>
    /// Uses the whole array as the range.
    /// </summary>
    internal void a(byte[] data, long position, int count) {
      a(data, 0, data.Length, position, count);
    }

    internal void a(byte[] data, int offset, int length, long position, int count) {
      lock(ip) {
        if(state == StateConnected) {
          socket.a(data, offset, length, position, count);
        }
        else {
          throw(new ipi51aa(1117));
        }
      }
    }

    public int av() {
      int result;
      // Reads the socket value only while connected and returns 0 otherwise.
      lock(ip) { result = state == StateConnected ? socket.n() : 0; }
      return result;
    }

    /// <summary>
    /// Kept for ApplySocketSettings and forwarded at once only when connected.
    /// </summary>
    public void q(int value) {
      lock(ip) {
        maxLineLength = value;
        if(state == StateConnected) {
          socket.c(value);
        }
      }
    }

    public int a1() {
      int result = maxLineLength;
      return result;
    }

    public void b(bool value) {
      lock(ip) { socket.a(value); }
    }

    public bool aw() {
      bool result = socket.x();
      return result;
    }

    public void d(bool value) {
      lock(ip) { socket.c(value); }
    }

    public bool ar() {
      bool result = socket.g();
      return result;
    }

    public void p(int value) {
      lock(ip) { socket.b(value); }
    }

    public int ap() {
      int result = socket.f();
      return result;
    }

    public void s(int value) {
      lock(ip) { socket.e(value); }
    }

    public int az() {
      int result = socket.t();
      return result;
    }

    /// <summary>
    /// A zero timeout is sent to the socket only when connected. While not connected it is only
    /// stored, and a(bool, long) passes the stored value at the next connect.
    /// </summary>
    public override void l(int timeout) {
      lock(ip) {
        ir = timeout;
        if(timeout > 0 || state == StateConnected) {
          socket.l(timeout);
        }
        j2cs.ipi51w.a(ip);
      }
    }

    public override int ab() {
      int result = ir;
      return result;
    }

    /// <summary>
    /// Builds the request line from remoteHost and remotePort with HTTP/1.0. A Proxy-authorization
    /// line is added only when proxyAuthorization is not empty. Any tunnelHeaders follow, then the
    /// ipi51h.r bytes.
    /// </summary>
    private void SendTunnelRequest() {
      j2cs.ipi51f request = j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a("CONNECT "), remoteHost), j2cs.ipi51f.a(":"))) + remotePort + " "), httpVersion), ipi51h.o), proxyAuthorization.d() > 0 ? j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a("Proxy-authorization: basic "), proxyAuthorization), ipi51h.o) : ipi51h.l);

      socket.a(ipi51r.c(j2cs.ipi51f.a(request.a())));
      if(tunnelHeaders.Length > 0) {
        socket.a(tunnelHeaders);
      }
      socket.a(ipi51h.r);
    }

    /// <summary>
    /// The first line of the reply becomes tunnelStatus. Chunks that arrive without a line end are
    /// collected in lineBuffer until the line is complete. Later lines are skipped until an empty
    /// one, or one starting with a carriage return, ends the headers; only then is the status
    /// judged.
    /// </summary>
    private void HandleTunnelResponse(byte[] line, bool eolFound) {
      if(tunnelStatus == null) {
        if(eolFound == true) {
          int length = line.Length;
          // A trailing carriage return is dropped. That path always goes through lineBuffer;
          // without one, a line that came in one piece is used as it is.
          if(line[line.Length - 1] == '\r') {
            length--;
            tunnelStatus = lineBuffer.a(line, 0, length).f();
          }
          else {
            tunnelStatus = lineBuffer.b() == 0 ? line : lineBuffer.c(line).f();
          }
        }
        else {
          lineBuffer.c(line);
        }
      }
      else if(eolFound == true) {
        if(line.Length == 0 || line[0] == '\r') {
          try {
            // A 2xx status opens the tunnel. Any other status fails with the status text.
            if(tunnelStatus[9] == '2') {
              FinishConnect();
            }
            else {
              throw(new ipi51aa(118, ipi51r.b(tunnelStatus)));
            }
          }
          catch(ipi51aa) {
            throw;
          }
          catch(Exception) {
            throw(new ipi51aa(508));
          }
        }
      }
    }

    /// <summary>
    /// SOCKS4 carries only an IPv4 address. A host name is first resolved, remoteHost is
    /// overwritten with the first address found, and the address is rebuilt. If resolving fails,
    /// this throws 118.
    /// </summary>
    private void SendSocks4Request() {
      byte[] address = GetSocksAddress();
      if(address[0] != AddressIPv4) {
        try {
          remoteHost = j2cs.ipi51f.a(System.Net.Dns.GetHostByName(j2cs.ipi51f.a(remoteHost)).AddressList[0].ToString());
          address = GetSocksAddress();
        }
        catch(Exception) {
          throw(new ipi51aa(118, j2cs.ipi51f.a("Only regular ip addresses are accepted.")));
        }
      }

      byte[] user = ipi51r.c(firewallUser);
      // Layout: version 4, command 1, port in two bytes with the high byte first, the four address
      // bytes, the user bytes, then a zero byte. With a 3-byte user the request is 8 + 3 + 1 = 12
      // bytes.
      byte[] request = new byte[8 + user.Length + 1];
      request[0] = 4;
      request[1] = 1;
      request[2] = (byte)(remotePort >> 8);
      request[3] = (byte)remotePort;
      j2cs.ipi51v.a((Array)address, 1, (Array)request, 4, 4);
      j2cs.ipi51v.a((Array)user, 0, (Array)request, 8, user.Length);
      request[request.Length - 1] = 0;
      socket.a(request);
    }

    /// <summary>
    /// Only reply byte 1 is checked. Codes 91 to 93 get text from socks4Errors; any other code
    /// fails the index and is reported with its number alone.
    /// </summary>
    private void HandleSocks4Response(byte[] reply, bool eolFound) {
      if(reply[1] == Socks4Granted) {
        FinishConnect();
      }
      else {
        j2cs.ipi51f message;

        try {
          message = j2cs.ipi51f.a(j2cs.ipi51f.a(reply[1] + ": "), socks4Errors[reply[1] - Socks4Granted]);
        }
        catch(Exception) {
          message = j2cs.ipi51f.a(reply[1] + ": ");
        }
        throw(new ipi51aa(118, message));
      }
    }

    /// <summary>
    /// Tries a plain SOCKS4 request first. Only when that throws 118, because the name could not be
    /// resolved, is the SOCKS4a form sent, carrying the name for the proxy to resolve. Other errors
    /// pass through.
    /// </summary>
    private void SendSocks4aRequest() {
      try {
        SendSocks4Request();
      }
      catch(ipi51aa ex) {
        if(ex.d() == 118) {
          byte[] user = ipi51r.c(firewallUser);
          byte[] address = GetSocksAddress();
          int addressLength = address.Length;

          byte[] request = new byte[8 + user.Length + 1 + (addressLength - 2) + 1];
          request[0] = 4;
          request[1] = 1;
          request[2] = (byte)(remotePort >> 8);
          request[3] = (byte)(remotePort);
          request[4] = request[5] = request[6] = (byte)0;
          request[7] = 1;
          j2cs.ipi51v.a((Array)user, 0, (Array)request, 8, user.Length);
          request[8 + user.Length] = 0;
          j2cs.ipi51v.a((Array)address, 2, (Array)request, 9 + user.Length, (addressLength - 2));
          request[request.Length - 1] = 0;
          socket.a(request);
        }
        else {
          throw(ex);
        }
      }
    }

    /// <summary>
    /// Version 5 with two methods offered: 0, no authentication, and 2, user name and password.
    /// </summary>
    private void SendSocks5Greeting() {
      byte[] greeting = new byte[] {5, 2, 0, 2};
      socket.a(greeting);
    }

    /// <summary>
    /// Version 1 subnegotiation: each length is a single byte, so the cast keeps only the low 8
    /// bits of longer values.
    /// </summary>
    private void SendSocks5Credentials() {
      byte[] user = ipi51r.c(firewallUser);
      byte[] password = ipi51r.c(firewallPassword);
      byte[] request = new byte[3 + user.Length + password.Length];
      request[0] = 1;
      request[1] = (byte)user.Length;
      j2cs.ipi51v.a((Array)user, 0, (Array)request, 2, user.Length);
      request[2 + user.Length] = (byte)password.Length;
      j2cs.ipi51v.a((Array)password, 0, (Array)request, 3 + user.Length, password.Length);
      socket.a(request);
    }

    /// <summary>
    /// Returns {1, a, b, c, d} when remoteHost is four dot-separated numbers. Otherwise it returns
    /// {3, length, name bytes}; for a 9-character name that is 11 bytes. A fifth numeric part or a
    /// part that does not parse sets index to 6, which selects the name form.
    /// </summary>
    private byte[] GetSocksAddress() {
      j2cs.ipi51m tokens = new j2cs.ipi51m(remoteHost, j2cs.ipi51f.a("."));
      byte[] address = new byte[5];
      address[0] = AddressIPv4;
      int index = 1;
      for(; tokens.f();) {
        try {
          if(index > 4) {
            index = 6;
            break;
          }
          address[index++] = (byte)int.Parse(j2cs.ipi51f.a(tokens.d()));
        }
        catch(System.FormatException) {
          index = 6;
        }
      }

      if(index == 6) {
        byte length = (byte)remoteHost.d();
        address = new byte[length + 2];
        address[0] = (byte)AddressDomain;
        address[1] = (byte)length;
        j2cs.ipi51v.a((Array)ipi51r.c(remoteHost), 0, (Array)address, 2, (int)length);
      }

      return address;
    }

    /// <summary>
    /// Layout: version 5, command 1, reserved 0, then the address from GetSocksAddress, then the
    /// port with the high byte first. An IPv4 target gives 5 + 5 = 10 bytes.
    /// </summary>
    private void SendSocks5ConnectRequest() {
      byte[] address = GetSocksAddress();

      int addressLength = address.Length;
      byte[] request = new byte[addressLength + 5];
      request[0] = 5;
      request[1] = 1;
      request[2] = (byte)0;
      j2cs.ipi51v.a((Array)address, 0, (Array)request, 3, addressLength);
      request[3 + addressLength] = (byte)(remotePort >> 8);
      request[4 + addressLength] = (byte)remotePort;
      socket.a(request);
    }

    /// <summary>
    /// Each reply moves socks5Step forward one step. Any failure sets it to 0 and throws 118, or
    /// 508 for a method choice other than 0, 2 or 255.
    /// </summary>
    private void HandleSocks5Response(byte[] reply, bool eolFound) {
      switch(socks5Step) {
        case 1:
          // The proxy chose user name and password, so credentials go out before the connect
          // request. Method 0 skips straight to the connect request.
          if(reply[1] == 2) {
            socks5Step = 2;
            SendSocks5Credentials();
          }
          else if(reply[1] == 0) {
            socks5Step = 3;
            socket.c(5);
            SendSocks5ConnectRequest();
          }
          else {
            if(reply[1] == 255) {
              socks5Step = 0;
              throw(new ipi51aa(118, j2cs.ipi51f.a("No acceptable authentication methods.")));
            }
            throw(new ipi51aa(508));
          }
          break;
        case 2:
          if(reply[1] == 0) {
            socks5Step = 3;
            SendSocks5ConnectRequest();
            socket.c(5);
          }
          else {
            socks5Step = 0;
            throw(new ipi51aa(118, j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a("User "), firewallUser), j2cs.ipi51f.a(" not accepted."))));
          }
          break;
        case 3:
          if(reply[1] == 0) {
            socks5Step = 4;
            // After the 4-byte header comes the bound address. Type 1 (IPv4) leaves 4 address
            // bytes plus 2 port bytes, read here as 5 more. Type 4 (IPv6) leaves 16 plus 2, read
            // as 17 more. Otherwise byte 4 is a name length, which is read plus 2.
            socket.c(reply[3] == 1 ? 5 : (reply[3] == 4 ? 17 : (reply[4] + 2)));
          }
          else {
            socks5Step = 0;
            j2cs.ipi51f message;

            try {
              // Codes above 8 fall outside socks5Errors and are reported as Unassigned.
              message = j2cs.ipi51f.a(j2cs.ipi51f.a(reply[1] + ": "), socks5Errors[reply[1]]);
            }
            catch(Exception) {
              message = j2cs.ipi51f.a(reply[1] + ": Unassigned");
            }
            throw(new ipi51aa(118, message));
          }
          break;
        case 4:
          // The rest of the bound address has arrived, and its contents are not used.
          FinishConnect();
          break;
      }
    }

    /// <summary>
    /// Sends the settings that the setters hold back while not connected: timeout, line terminator,
    /// maximum line length and acceptData.
    /// </summary>
    private void ApplySocketSettings() {
      socket.d(false);
      socket.l(ir);
      socket.b(eol);
      socket.c(maxLineLength);
      socket.d(acceptData);
      j2cs.ipi51w.a(ip);
    }

    /// <summary>
    /// A non-null error means the TCP connect failed, and it is reported through the connected
    /// event. A null error means the link is up, and the handshake for firewallType starts.
    /// </summary>
    internal void e(ipi51aa error) {
      if(error != null) {
        state = StateDisconnected;
        if(base.b == null) {
          base.b = error;
        }
        a(error);
      }
      else {
        try {
          switch(firewallType) {
            case FirewallNone:
              FinishConnect();
              break;
            case FirewallTunnel:
              // Before the tunnel request is sent, the line buffer and any earlier status are
              // reset, so a reused instance does not mix up replies.
              socket.b(ipi51h.q);
              lineBuffer.c();
              tunnelStatus = null;
              SendTunnelRequest();
              break;
            case FirewallSocks4:
              socket.c(8);
              SendSocks4Request();
              break;
            case FirewallSocks4a:
              socket.c(8);
              SendSocks4aRequest();
              break;
            case FirewallSocks5:
              socks5Step = 1;
              socket.c(2);
              SendSocks5Greeting();
              break;
          }
        }
        catch(ipi51aa ex) {
          if(base.b == null) {
            base.b = ex;
          }

          if(connectMode == ModeWait) {
            state = StateDisconnected;
          }

          try {
            socket.a(false, 0);
          }
          catch(ipi51aa) {}
        }
      }
    }

    /// <summary>
    /// Data is ignored once an error is stored. After connecting it goes to the data event; before
    /// that it feeds the handshake for the proxy type, and with no proxy it is dropped.
    /// </summary>
    internal void e(byte[] data, bool eolFound) {
      if(base.b != null) {
        return;
      }

      if(state == StateConnected) {
        a(data, eolFound);
      }
      else {
        try {
          switch(firewallType) {
            case FirewallNone:
              break;
            case FirewallTunnel:
              HandleTunnelResponse(data, eolFound);
              break;
            case FirewallSocks4:
            case FirewallSocks4a:
              HandleSocks4Response(data, eolFound);
              break;
            case FirewallSocks5:
              HandleSocks5Response(data, eolFound);
              break;
          }
        }
        catch(ipi51aa ex) {
          if(base.b == null) {
            base.b = ex;
          }

          if(connectMode == ModeWait) {
            state = StateDisconnected;
          }

          try {
            socket.a(false, 0);
          }
          catch(ipi51aa) {}
        }
      }
    }

    /// <summary>
    /// Marks the connection closed. A close while Connecting raises the connected event with the
    /// error; a close from any other state except Disconnected raises the disconnected event.
    /// </summary>
    internal void f(ipi51aa error) {
      if(base.b == null) {
        base.b = error;
      }

      if(state == StateConnecting) {
        state = StateDisconnected;
        // Reached only when error is null and no earlier error was stored, so that base.b still
        // gets a value, 508.
        if(base.b == null) {
          base.b = new ipi51aa(508);
        }
        a(error);
      }
      else if(state != StateDisconnected) {
        state = StateDisconnected;
        b(error);
      }
    }

    /// <summary>
    /// Forwards to c only while connected.
    /// </summary>
    internal void d(ipi51aa error) {
      if(state == StateConnected) {
        c(error);
      }
    }

    internal void au() {
      if(state == StateConnected) {
        ac();
      }
    }

    /// <summary>
    /// Sets Connected before raising the connected event, so a listener may send data at once. If
    /// the event or the settings step throws, the link is closed and the state goes back to
    /// Disconnected.
    /// </summary>
    private void FinishConnect() {
      try {
        pumpSocket = false;
        state = StateConnected;
        a((ipi51aa)null);
        ApplySocketSettings();
      }
      catch(ipi51aa ex) {
        base.b = ex;
        state = StateDisconnected;
        a(ex);
        try {
          socket.a(false, 0);
        }
        catch(ipi51aa) {}
      }
      finally {
        pumpSocket = true;
      }
    }

    public virtual void a(int code, byte[] data) {}

    /// <summary>
    /// Raised off the thread held in it, the event is queued and the caller waits in ay. On that
    /// thread, or when none is set, the listener gets the error's code and text, or 0 and OK on
    /// success.
    /// </summary>
    public virtual void a(ipi51aa error) {
      if(it != null && System.Threading.Thread.CurrentThread != it) {
        pendingEvents.a(error);
        ay();
      }
      else if(listener != null) {
        if(error != null) {
          listener.a(error.d(), error.a());
        }
        else {
          listener.a(0, j2cs.ipi51f.a("OK"));
        }
      }
    }

    public virtual void a(byte[] data, bool eolFound) {
      if(listener != null) {
        listener.a(data, eolFound);
      }
    }

    /// <summary>
    /// The caller d checks the state first, so this runs only while connected.
    /// </summary>
    public virtual void c(ipi51aa error) {
      if(listener != null) {
        listener.c(error.d(), error.a());
      }
    }

    public virtual void ac() {
      if(listener != null) {
        listener.a();
      }
    }

    /// <summary>
    /// Same routing as a(ipi51aa), for the disconnected event.
    /// </summary>
    public virtual void b(ipi51aa error) {
      if(it != null && System.Threading.Thread.CurrentThread != it) {
        pendingEvents.b(error);
        ay();
      }
      else if(listener != null) {
        if(error != null) {
          listener.b(error.d(), error.a());
        }
        else {
          listener.b(0, j2cs.ipi51f.a("OK"));
        }
      }
    }

    /// <summary>
    /// Makes the ip call, then repeats it with 100 until an error is stored or pendingEvents.a()
    /// returns true.
    /// </summary>
    internal void ay() {
      j2cs.ipi51w.a(ip);
      while(base.b == null && pendingEvents.a() == false) {
        j2cs.ipi51w.a(ip, 100);
      }
    }
  }
} // end namespace
