namespace nsoftware.core {
  using nsoftware.core.j2cs;

  class ipi51at {
    //this is packaged as an object for passing through events
    internal int a;
    internal ipi51f b;
    internal ipi51f c;
    internal ipi51f d;
  } //ipi51at
} //package
