/*
 * Empty enumeration by default: NextElement returns null and HasMoreElements returns false unless
 * overridden.
 */
namespace nsoftware.core.j2cs {
  internal class Enumeration
  {
    public virtual System.Object NextElement()
    {
      System.Object cur = null;
      return cur;
    }

    public virtual bool HasMoreElements()
    {
      bool cur = false;
      return cur;
    }
  }
}
