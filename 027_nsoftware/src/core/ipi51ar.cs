/*
 * Selects a message for code fq each time a() is called rather than storing one. Codes 101–106,
 * 110, 120, 130, 140–142, 150, 160, 161 and 170 each have a fixed, period-terminated text, and
 * every other value gets the general message. Construction only forwards the code to ipi51aa's
 * constructor, and nothing here writes fs.
 */
namespace nsoftware.core {
  using nsoftware.core.j2cs;

  class ipi51ar : ipi51aa {
    //thrown by the msn class
    // Error codes
    public const int sv = 100;
    public const int b = 101;
    public const int c = 102;
    public const int d = 103;
    public const int e = 104;
    public const int f = 105;
    public const int g = 106;
    public const int h = 110;
    public const int i = 120;
    public const int j = 130;
    public const int k = 140;
    public const int l = 141;
    public const int m = 142;
    public const int n = 150;
    public const int o = 160;
    public const int p = 161;
    public const int q = 170;

    /// <summary>
    /// Default construction passes 100, which has no case in a() and so yields the general
    /// unspecified error text.
    /// </summary>
    public ipi51ar() : this(100) {
    } //ctor

    public ipi51ar(int code) : base(code) {
    } //ctor

    /// <summary>
    /// The switch is evaluated again on every call and returns a newly built value. Case order does
    /// not matter: 141 and 142 appear out of sequence, but each still maps to its own text.
    /// </summary>
    public override ipi51f a() {
      ipi51f message, result;
      switch (fq) {
       case (101):
        message = ipi51f.a("Cannot change user or password while connected.");
        break;

       case (102):
        message = ipi51f.a("A connection is already in progress.");
        break;

       case (103):
        message = ipi51f.a("Cannot change IM Server or IM Port while connected.");
        break;

       case (104):
        message = ipi51f.a("You must connect before.");
        break;

       case (105):
        message = ipi51f.a("Cannot MD5 encode.");
        break;

       case (106):
        message = ipi51f.a("Index is out of range.");
        break;

       case (120):
        message = ipi51f.a("Failed versioning handshake with server.");
        break;

       case (130):
        message = ipi51f.a("Invalid POL response from server.");
        break;

       case (140):
        message = ipi51f.a("Bad USR response from server.");
        break;

       case (142):
        message = ipi51f.a("Bad USR passport from server.");
        break;

       case (141):
        message = ipi51f.a("Bad USR authentication policy from server.");
        break;

       case (110):
        message = ipi51f.a("Unknown passport from server.");
        break;

       case (150):
        message = ipi51f.a("Failed XFR: cannot complete.");
        break;

       case (160):
        message = ipi51f.a("Failed QRY: cannot send challenge response to server.");
        break;

       case (161):
        message = ipi51f.a("Invalid challenge from server.");
        break;

       case (170):
        message = ipi51f.a("Invalid REA response from server.");
        break;

       default:
        message = ipi51f.a("General unspecified error.");
        break;
      } //switch
      // result only mirrors message; no detail or other text is combined in.
      result = message;
      return result;
    } //a
  } //ipi51ar
} //package
