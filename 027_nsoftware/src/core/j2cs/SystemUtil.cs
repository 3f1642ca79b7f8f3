/*
 * Holds process-wide helpers: an error writer, set to Console.Error at type initialisation, array
 * copying and a clock.
 */
using System;
using System.IO;

namespace nsoftware.core.j2cs {
  internal class SystemUtil {
    internal static TextWriter ErrorWriter;

    internal static long CurrentTimeMillis()
    {
      // Local time in milliseconds since year 1, not since 1970.
      return DateTime.Now.Ticks / 10000L;
    }

    internal static void ArrayCopy(Array source, int sourceIndex, Array dest, int destIndex, int count)
    {
      Array.Copy(source, sourceIndex, dest, destIndex, count);
    }

    static SystemUtil()
    {
      ErrorWriter = Console.Error;
    }
  }
}
