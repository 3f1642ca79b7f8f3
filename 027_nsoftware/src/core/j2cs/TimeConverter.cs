/*
 * Converts between DateTime ticks and milliseconds since 1970, using an offset computed once at
 * type initialisation.
 */
using System;

namespace nsoftware.core.j2cs {
  internal class TimeConverter {
    private static long epochMillis;

    static TimeConverter()
    {
      DateTime dateTime1 = new DateTime(1970, 1, 1);
      DateTime dateTime2 = new DateTime(1, 1, 1);
      epochMillis = (dateTime1.Ticks - dateTime2.Ticks) / 10000L;
    }

    public static long ToUnixMillis(long ticks)
    {
      // One tick is 100 ns, so ticks/10000 gives milliseconds before the offset is taken away.
      return ticks / 10000L - epochMillis;
    }

    public static long ToTicks(long millis)
    {
      return (millis + epochMillis) * 10000L;
    }
  }
}
