/*
 * Thin wrappers over Monitor; the caller must already hold the lock on lockObject, as Monitor.Wait
 * and PulseAll require.
 */
using System;

namespace nsoftware.core.j2cs {
  internal class MonitorUtil {
    internal static void Wait(object lockObject, int timeout)
    {
      System.Threading.Monitor.Wait(lockObject, timeout);
    }

    internal static void Wait(Object lockObject)
    {
      System.Threading.Monitor.Wait(lockObject);
    }

    internal static void NotifyAll(Object lockObject)
    {
      System.Threading.Monitor.PulseAll(lockObject);
    }
  }
}
