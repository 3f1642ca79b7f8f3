namespace nsoftware.core.j2cs {
  /// <summary>A data stream whose contents can be read back as a string.</summary>
  internal class StringOutStream : DataStream {
    internal StringOutStream() { }

    /// <summary>Converts the internal data to a string</summary>
    public override string ToString()
    {
      byte[] data = this.ToArray();
      // Decodes with the same system code page used by DataStream.Write(string).
      return System.Text.Encoding.Default.GetString(data, 0, data.Length);
    }
  }
}
