using System;
using System.Net;

namespace nsoftware.core.j2cs {
  internal class InetAddress {

    /// <summary>
    /// An empty host is replaced by the local host name, and that name is what Resolve receives,
    /// so an empty host never reaches Parse and Dns.Resolve as is.
    /// </summary>
    internal static IPAddress GetByNameOrLocal(ConstString host)
    {
      ConstString localHost = host.Length() > 0 ? host : ConstString.Wrap(Dns.GetHostName());
      return Resolve(localHost);
    }

    internal static IPAddress GetByName(ConstString host)
    {
      // An empty name is rejected here rather than passed to resolution.
      if (host.Length() == 0)
        throw new ipi51b();
      return Resolve(host);
    }

    private static IPAddress Resolve(ConstString host)
    {
      IPAddress cur;
      try
      {
        // A literal address is tried first; any parse failure falls through to a DNS lookup.
        cur = IPAddress.Parse(ConstString.Unwrap(host));
      }
      catch (Exception)
      {
        IPHostEntry entry = Dns.Resolve(ConstString.Unwrap(host));
        if (entry.AddressList.Length > 0)
          cur = entry.AddressList[0];
        else
          throw new ipi51b();
      }
      return cur;
    }

    internal static IPAddress GetLocalHost()
    {
      return GetByNameOrLocal(ConstString.Wrap(""));
    }

    internal static byte[] GetAddressBytes(IPAddress address)
    {
      byte[] ret = new byte[4];
      uint n = (uint)address.Address;
      for (int i = 0; i < 4; ++i)
      {
        ret[i] = (byte)n;
        n >>= 8;
      }
      return ret;
    }

  }
}
