namespace nsoftware.core.j2cs {
  /// <summary>A data stream whose contents can be read back as bytes.</summary>
  internal class EncodingOutStream : DataStream {
    public byte[] GetBytes()
    {
      // Returns the stored bytes, from the MemoryStream created by the base constructor.
      return ToArray();
    }

    public EncodingOutStream()
    {
    }
  }
}
