/*
 * Maps codes 101–103, 110–112, 120, 121 and 150 to message text in fs as soon as the object is
 * built, with a general message for anything else. a() returns that stored fs.
 */
namespace nsoftware.core {
  using nsoftware.core.j2cs;

  class ipi51e : ipi51aa {
    // Error codes
    public const int st = 100;
    public const int b = 101;
    public const int su = 102;
    public const int d = 103;
    public const int e = 110;
    public const int f = 111;
    public const int g = 112;
    public const int h = 120;
    public const int i = 121;
    public const int j = 150;

    /// <summary>
    /// Chaining to this(code) runs c() first, so fs already holds the mapped text before this body
    /// runs. This body then passes fs to ipi51f.a together with a piece built from "Protocol error
    /// (", code, "): ", detail and ".". For code 150, both parts begin with the protocol-error
    /// wording.
    /// </summary>
    internal ipi51e(int code, ipi51f detail) : this(code) {
      fs = ipi51f.a(fs, ipi51f.a(ipi51f.a(ipi51f.a("Protocol error (" + code + "): "), detail), ipi51f.a(".")));
    }

    public ipi51e() : this(100) {
    } //ctor

    public ipi51e(int code) : base(code) {
      c();
    } //ctor

    public void c() {
      switch (fq) {
       case (101):
        fs = ipi51f.a("Cannot complete connection.");
        break;

       case (102):
        fs = ipi51f.a("Cannot complete authorization.");
        break;

       case (103):
        fs = ipi51f.a("Cannot encrypt password.");
        break;

       case (110):
        fs = ipi51f.a("There is already a connection in progress.");
        break;

       case (111):
        fs = ipi51f.a("Cannot change user during a connection.");
        break;

       case (112):
        fs = ipi51f.a("Cannot change resource during a connection.");
        break;

       case (120):
        fs = ipi51f.a("XML data is invalid.");
        break;

       case (121):
        fs = ipi51f.a("Array index is out of bounds.");
        break;

       case (150):
        fs = ipi51f.a("Protocol error.");
        break;

       default:
        fs = ipi51f.a("General unspecified error.");
        break;
      } //switch
    } //c

    public override ipi51f a() {
      return fs;
    }
  } //ipi51e
} //package
