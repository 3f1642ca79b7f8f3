using System.IO;

namespace nsoftware.core.j2cs {
  /// <summary>A data stream which wraps a byte array directly.</summary>
  internal class ByteArrayInStream : DataStream {
    /// <summary>
    /// The MemoryStream wraps the array without copying it, so later changes to the array show
    /// through reads.
    /// </summary>
    internal ByteArrayInStream(byte[] buffer) : base(new MemoryStream(buffer)) { }
  }
}
