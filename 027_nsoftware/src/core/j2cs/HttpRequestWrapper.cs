/*
 * Adapts an ASP.NET HttpRequest, answering length, parameter and URL queries and exposing the
 * request body as a DataStream.
 */
using System;
using System.Collections.Specialized;
using System.Web;

namespace nsoftware.core.j2cs {
  internal class HttpRequestWrapper
  {
    private HttpRequest request;
    private NameValueCollection parameters;

    internal int GetContentLength()
    {
      return request.ContentLength;
    }

    internal String GetParameter(String name)
    {
      // Returns null when the named parameter is absent.
      return parameters.Get(name);
    }

    internal DataStream GetInputStream()
    {
      return new DataStream(request.InputStream);
    }

    internal String GetRequestUrl()
    {
      return request.Url.AbsoluteUri;
    }
  }
}
