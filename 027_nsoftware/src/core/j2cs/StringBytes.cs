/*
 * Converts between strings and byte arrays by wrapping them in ConstString and delegating to
 * ipi51r.c.
 */
using System;

namespace nsoftware.core.j2cs {
  internal class StringBytes {
    public static byte[] GetBytes(String text)
    {
      return nsoftware.core.ipi51r.c(ConstString.Wrap(text));
    }

    public static String GetString(byte[] data)
    {
      return ConstString.Unwrap(nsoftware.core.ipi51r.c(data));
    }
  }
}
