namespace nsoftware.core {
  using System;
  using nsoftware.core.j2cs;

  class ipi51au : ipi51as {
    // log entry types
    const int LogReceived = 0;
    const int LogSent = 1;
    const int LogInfo = 2;

    // transfer objects
    internal int sp;
    internal ipi51f e;
    internal ipi51f f;

    // Private control variables
    private bool isInitiator;
    private bool isReadingMessage = false;
    //in read mode, the sender of data
    private ipi51f messageSender = (ipi51f.a(""));
    private ipi51f messageSenderName = (ipi51f.a(""));
    //the length of the data we're receiving
    private int messageLength = 0;
    //the amount of data we've actually read
    private int bytesRead = 0;
    //in read mode, raw data storage, not hex encoded
    private byte[] messageData;
    // reference to the main control
    private ipi51ab owner;

    public ipi51au(ipi51f sessionId, ipi51ab owner, bool isInitiator) : base(null, new Object()) {
      this.owner = owner;
      e = sessionId;
      this.isInitiator = isInitiator;
      l(10);
      g(ipi51h.r);
    } //ipi51au

    public void a(byte[] data) {
      d(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a("MSG "), NewTransactionId()), ipi51f.a(" N "))) + data.Length));
      base.d(data);
    } //a

    public void c(ipi51f handle) {
      owner.a(sp, 2, (ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a("Inviting <"), handle), ipi51f.a("> to session "))) + sp + ".")));
      d(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a("CAL "), NewTransactionId()), ipi51f.a(" ")), handle));
    } //c

    private void ResetReader() {
      messageLength = bytesRead = 0;
      messageData = null;
      isReadingMessage = false;
      SetReadMode(ipi51h.r, 8192);
    } //ResetReader

    private void SetReadMode(byte[] terminator, int maxLength) {
      base.f(false);
      g(terminator);
      q(maxLength);
      base.f(true);
    } //SetReadMode

    private ipi51f NewTransactionId() {
      ipi51f id;
      id = ipi51f.a(ipi51f.a(nsoftware.core.j2cs.ipi51v.a() / 1000 & 0x7FFFFFFF));
      return id;
    } //NewTransactionId

    public void d(ipi51f command) {
      owner.a(sp, 1, command);
      base.d(command.f());
      base.d(ipi51h.r);
    } //d

    public override void a(ipi51aa error) {
      try {
        owner.a(sp, 2, ipi51f.a("Initiating new session (" + sp + ").")); //debug
        if (isInitiator) {
          //we are using USR
          d(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a("USR "), NewTransactionId()), ipi51f.a(" ")), owner.q()), ipi51f.a(" ")), f));
        } //if
      else {
          d(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a(ipi51f.a("ANS "), NewTransactionId()), ipi51f.a(" ")), owner.q()), ipi51f.a(" ")), f), ipi51f.a(" ")), e));
        } //else
      }
      catch (ipi51aa) {
        try {
          k();
        }
        catch (ipi51aa) {
        }
        //ignore
      } //catch
    } //a
    //disconnected

    public override void b(ipi51aa error) {
      owner.c(sp);
    } //b

    public override void a(byte[] data, bool endOfLine) {
      ipi51f text;
      text = new ipi51f(data);
      if (!isReadingMessage) {
        //receiving a command, that's all we can be doing
        try {
          ipi51m tokens;
          tokens = new ipi51m(text);
          owner.a(sp, 0, text);
          //debug
          ipi51f command;
          command = tokens.d();
          if (IsNumeric(command)) {
            ReportError(int.Parse(ipi51f.a(command)));
          }
          else if (command.e("MSG")) {
            ipi51f sender = tokens.d();
            ipi51f senderName = DecodeHandle(tokens.d());
            int length = int.Parse(ipi51f.a(tokens.d()));
            if (length >= 0) {
              messageSender = sender;
              messageSenderName = senderName;
              messageLength = length;
              bytesRead = 0;
              //the buffer grows as the data actually arrives
              messageData = new byte[0];
              isReadingMessage = true;
              SetReadMode(ipi51h.j, messageLength);
            } //if
          }
          else if (command.e("USR") || command.e("ANS")) {
            //should be OK
            tokens.d();
            //transaction
            if (tokens.d().e("OK")) {
              owner.a(sp, 2, ipi51f.a("New session (" + sp + ") initiated."));
              owner.g(sp);
            }
          } //if
        else if (command.e("JOI")) {
            ipi51f joinedUser;
            ipi51f joinedName;
            joinedUser = tokens.d();
            joinedName = DecodeHandle(tokens.d());
            owner.a(sp, joinedUser, joinedName);
          } //if
        else if (command.e("BYE")) {
            ipi51f leftUser;
            leftUser = tokens.d();
            owner.a(sp, leftUser);
          } //if
        } //try
      catch (Exception) {
        } //catch
      } //if
    else {
        //receiving a message
        int count;
        count = Math.Min(data.Length, messageLength - bytesRead);
        Array.Resize(ref messageData, bytesRead + count);
        ipi51v.a(data, 0, messageData, bytesRead, count); //copy the data to the memory
        bytesRead = bytesRead + count; //update the length
        if (bytesRead == messageLength) {
          //this is the last part of the data
          owner.a(sp, 0, text); //debug
          owner.a(sp, messageSender, messageSenderName, messageData); //give the new IM to the connection
          ResetReader(); //prepare for another message
        } //if
      } //else
    } //a

    private ipi51f DecodeHandle(ipi51f handle) {
      try {
        ipi51o encoder;
        encoder = new ipi51o(null, new object());
        encoder.b(handle.f());
        encoder.g(3);
        encoder.ac();
        return new ipi51f(encoder.j());
      } //try
      catch (Exception) {
        return ipi51f.a("");
      } //catch
    } //DecodeHandle
    // for processing error codes returned by server

    private void ReportError(int code) {
      ipi51f message;
      switch (code) {
       case (217):
        message = ipi51f.a("User not online.");
        break;

       default:
        message = ipi51f.a("General unspecified error.");
        break;
      } //switch
      owner.d(code, message);
    } //ReportError

    private bool IsNumeric(ipi51f value) {
      //are all characters digits?
      for (int index = 0; index < value.d(); index++) {
        if (!char.IsDigit(value.b(index))) {
          return false;
        } //if
      } //for
      return true;
    } //IsNumeric
  } //ipi51au
} //package
