/*
 * Maps codes 100–106, 110, 111 and 120 to complete, period-terminated messages at construction
 * time, and a() returns that stored fs unchanged.
 */
namespace nsoftware.core {
  using nsoftware.core.j2cs;

  class ipi51aq : ipi51aa {
    //thrown by the aol class
    // Error codes
    public const int sq = 100;
    public const int b = 101;
    public const int c = 102;
    public const int d = 103;
    public const int e = 104;
    public const int f = 105;
    public const int g = 106;
    public const int h = 110;
    public const int i = 111;
    public const int j = 120;

    /// <summary>
    /// The parameterless form uses code 100, which selects the general unspecified message.
    /// </summary>
    public ipi51aq() : this(100) {
    } //ctor

    public ipi51aq(int code) {
      switch (code) {
       case (100):
        fs = ipi51f.a("General unspecified error.");
        break;

       case (101):
        fs = ipi51f.a("Cannot complete logon step.");
        break;

       case (102):
        fs = ipi51f.a("A connection is already in progress.");
        break;

       case (103):
        fs = ipi51f.a("Cannot complete authorization.");
        break;

       case (104):
        fs = ipi51f.a("Cannot send FLAP data.");
        break;

       case (105):
        fs = ipi51f.a("Cannot change login id or screen name while connected.");
        break;

       case (106):
        fs = ipi51f.a("Index is out of range.");
        break;

       case (110):
        fs = ipi51f.a("Malformed length-value string.");
        break;

       case (111):
        fs = ipi51f.a("Malformed TOC command string.");
        break;

       case (120):
        fs = ipi51f.a("Invalid Buddy update line.");
        break;

       // For any code without a case, base.b() runs instead and fs is not assigned here.
       default:
        base.b();
        break;
      } //switch
    } //ctor

    /// <summary>
    /// Returns fs as the constructor left it. Nothing is rebuilt, so the text is fixed once the
    /// object exists.
    /// </summary>
    public override ipi51f a() {
      //no need to rewrite Message because the message are constants that we know
      //before hand
      return fs;
    } //a
  } //ipi51aq
} //package
