/*
 * Maps numeric error codes in four bands (600–608, 620–627, 640–646, 660–667) to fixed message
 * texts. The constructors store the code in fq and an optional detail in ft. b() picks the literal
 * for fq and falls back to a general message for any other code. It then folds ft in when ft.d()
 * is above zero and finishes with a period step. a() runs b() only while fs.d() is 0, so once text
 * is built it is reused.
 */
namespace nsoftware.core {
  using nsoftware.core.j2cs;

  class ipi51ah : ipi51aa {
    // Error codes
    public const int sr = 600;
    public const int ss = 600;
    public const int c = 601;
    public const int d = 602;
    public const int e = 603;
    public const int f = 604;
    public const int g = 605;
    public const int h = 606;
    public const int i = 607;
    public const int j = 608;
    public const int k = 620;
    public const int l = 621;
    public const int m = 622;
    public const int n = 623;
    public const int o = 624;
    public const int p = 625;
    public const int q = 626;
    public const int r = 627;
    public const int s = 640;
    public const int t = 641;
    public const int u = 642;
    public const int v = 643;
    public const int w = 644;
    public const int x = 645;
    public const int y = 646;
    public const int z = 660;
    public const int aa = 661;
    public const int ab = 662;
    public const int ac = 663;
    public const int ad = 664;
    public const int ae = 665;
    public const int af = 666;
    public const int ag = 667;

    /// <summary>
    /// Forwards to the two-argument constructor, passing ipi51f.a("") as the detail instead of a
    /// caller-supplied one.
    /// </summary>
    public ipi51ah(int code) : this(code, ipi51f.a("")) {
    } //ctor

    /// <summary>
    /// Sets fs before fq and ft. a() later tests fs.d() to decide whether b() must run, so fs has
    /// to be assigned here.
    /// </summary>
    public ipi51ah(int code, ipi51f detail) {
      fs = ipi51f.a("");
      fq = code;
      ft = detail;
    }

    /// <summary>
    /// fr is set to fq on each call, before the message is chosen. Example: fq 626 selects the
    /// invalid-XML literal. If ft.d() is above zero, ft is wrapped with " (" and ")" and combined
    /// with fs through ipi51f.a. The "." piece is combined last.
    /// </summary>
    public override void b() {
      fr = fq;
      switch (fq) {
       case (600):
        fs = ipi51f.a("AIM protocol error");
        break;

       case (601):
        fs = ipi51f.a("Cannot complete logon step");
        break;

       case (602):
        fs = ipi51f.a("Cannot complete authorization");
        break;

       case (603):
        fs = ipi51f.a("Cannot send FLAP data");
        break;

       case (604):
        fs = ipi51f.a("Cannot change login id or screen name while connected");
        break;

       case (605):
        fs = ipi51f.a("Index is out of range");
        break;

       case (606):
        fs = ipi51f.a("Malformed length-value string");
        break;

       case (607):
        fs = ipi51f.a("Malformed TOC command string");
        break;

       case (608):
        fs = ipi51f.a("Invalid Buddy update line");
        break;

       case (620):
        fs = ipi51f.a("Jabber protocol error");
        break;

       case (621):
        fs = ipi51f.a("Cannot complete connection");
        break;

       case (622):
        fs = ipi51f.a("Cannot complete authorization");
        break;

       case (623):
        fs = ipi51f.a("Cannot encrypt password");
        break;

       case (624):
        fs = ipi51f.a("Cannot change user during a connection");
        break;

       case (625):
        fs = ipi51f.a("Cannot change resource during a connection");
        break;

       case (626):
        fs = ipi51f.a("XML data is invalid");
        break;

       case (627):
        fs = ipi51f.a("Array index out of bounds");
        break;

       case (640):
        fs = ipi51f.a("MSN protocol error");
        break;

       case (641):
        fs = ipi51f.a("Cannot change user or password while connected");
        break;

       case (642):
        fs = ipi51f.a("Cannot MD5 encode");
        break;

       case (643):
        fs = ipi51f.a("Index is out of range");
        break;

       case (644):
        fs = ipi51f.a("Unknown passport from server");
        break;

       case (645):
        fs = ipi51f.a("Command failed");
        break;

       case (646):
        fs = ipi51f.a("Received invalid message from server");
        break;

       case (660):
        fs = ipi51f.a("SMPP protocol error");
        break;

       case (661):
        fs = ipi51f.a("You cannot change UserId while connected");
        break;

       case (662):
        fs = ipi51f.a("You cannot change Password while connected");
        break;

       case (663):
        fs = ipi51f.a("You cannot change SMPPVersion while connected");
        break;

       case (664):
        fs = ipi51f.a("Field value out of range");
        break;

       case (665):
        fs = ipi51f.a("Unsupported SMPP Version");
        break;

       case (666):
        fs = ipi51f.a("Recipient index out of bounds");
        break;

       case (667):
        fs = ipi51f.a("Message parameter too long");
        break;

       // Any code without a listed case gets the general text, including codes that fall in a gap
       // between bands such as 609 or 647.
       default:
        fs = ipi51f.a("General unspecified error");
        break;
      } //switch
      // The bracketed detail piece is built only when ft.d() is greater than zero. Otherwise only
      // the period step below changes fs.
      if (ft.d() > 0) {
        fs = ipi51f.a(fs, ipi51f.a(ipi51f.a(ipi51f.a(" ("), ft), ipi51f.a(")")));
      } //if
      fs = ipi51f.a(fs, ipi51f.a("."));
    } //b

    /// <summary>
    /// Calls b() only while fs.d() is 0. Once b() has produced text with a nonzero d(), later calls
    /// return that same fs without re-running the switch, so changes to fq or ft made afterwards
    /// are not picked up.
    /// </summary>
    public override ipi51f a() {
      if (fs.d() == 0) {
        b();
      } //if
      return fs;
    } //a
  } //ipi51ah
} //package
