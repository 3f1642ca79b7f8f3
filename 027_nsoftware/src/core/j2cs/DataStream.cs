using System.IO;
using System.Text;

namespace nsoftware.core.j2cs {
  /// <summary>A lightweight data stream for storing and retrieving buffered data.</summary>
  internal partial class DataStream {

    /// <summary>The underlying byte stream.</summary>
    protected internal Stream stream;

    /// <summary>Creates a new, empty stream.</summary>
    internal DataStream() : this(new MemoryStream()) { }

    /// <summary>Creates a stream holding the given string.</summary>
    internal DataStream(string text) : this(new MemoryStream())
    {
      // Strings are stored as Encoding.Default bytes.
      this.Write(text);
    }

    /// <summary>Creates a stream holding the given bytes.</summary>
    internal DataStream(byte[] data) : this(new MemoryStream())
    {
      this.Write(data);
    }

    public static DataStream FromFileStream(System.IO.FileStream file)
    {
      return new DataStream(file);
    }

    /// <summary>Sets the position at which to begin reading data.</summary>
    /// <param name="position">Position in the buffer at which to begin reading data.</param>
    public virtual long Seek(long position)
    {
      // Positions are absolute, measured from the start of the stream.
      long cur = stream.Seek(position, SeekOrigin.Begin);
      return cur;
    }

    /// <summary>Retrieves data one byte at a time from the buffer.</summary>
    public virtual int ReadByte()
    {
      // Returns -1 at end of stream, as Stream.ReadByte does.
      int cur = stream.ReadByte();
      return cur;
    }

    public virtual int Read(byte[] data)
    {
      int cur = this.Read(data, 0, data.Length);
      return cur;
    }

    /// <summary>Retrieves data from the buffer and copies it to an array.</summary>
    /// <returns>Number of bytes read into byte array, or -1 at the end.</returns>
    public virtual int Read(byte[] data, int offset, int count)
    {
      int cur = stream.Read(data, offset, count);
      // Zero bytes read is reported as -1, so a count of 0 also yields -1, not 0.
      int cur1 = (cur == 0 ? -1 : cur);
      return cur1;
    }

    /// <summary>Stores content of a string into the buffer.</summary>
    /// <param name="text">The string to store in the buffer.</param>
    public virtual void Write(string text)
    {
      // The system ANSI code page is used; characters outside it are replaced.
      this.Write(System.Text.Encoding.Default.GetBytes(text));
    }

    /// <summary>Stores data a byte at a time into the buffer.</summary>
    /// <param name="data">The byte to store.</param>
    public virtual void Write(int data)
    {
      stream.WriteByte((byte)data);
    }

    public virtual void WriteLong(long data)
    {
      // Writes only the low byte of the long, not all eight bytes.
      stream.WriteByte((byte)data);
    }

    public virtual void Write(char data)
    {
      stream.WriteByte((byte)data);
    }

    public virtual void Write(byte data)
    {
      stream.WriteByte(data);
    }

    /// <summary>Stores the content of a given array into the buffer.</summary>
    /// <param name="data">The array holding the data to store.</param>
    /// <param name="offset">The starting position in the array.</param>
    /// <param name="count">The number of bytes to store.</param>
    public virtual void Write(byte[] data, int offset, int count)
    {
      stream.Write(data, offset, count);
    }

    /// <summary>Stores the content of a given array into the buffer.</summary>
    /// <param name="data">The array holding the data to store.</param>
    public virtual void Write(byte[] data)
    {
      stream.Write(data, 0, data.Length);
    }

    /// <summary>Returns the buffer as a byte array.</summary>
    public virtual byte[] ToArray()
    {
      // Only a memory-backed stream can be returned as an array; file or request streams give
      // null.
      byte[] cur = stream is MemoryStream ? ((MemoryStream)stream).ToArray() : null;
      return cur;
    }

    /// <summary>Closes the byte stream.</summary>
    public virtual void Close()
    {
      // The null check tolerates a missing stream; Flush has no such check.
      if (stream != null)
      {
        stream.Close();
      }
    }

    /// <summary>Flushes the stream.</summary>
    public virtual void Flush()
    {
      stream.Flush();
    }
  }
}
