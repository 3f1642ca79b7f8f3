using System;
using System.IO;

namespace nsoftware.core.j2cs {
  /// <summary>Implementation of RandomAccessFile.</summary>
  /// <remarks>
  /// Provides a way to read and write to files. This implementation
  /// is a wrapper for a .NET System.IO.FileStream object.
  /// </remarks>
  internal class RandomAccessFile {
    private FileStream file;  //wrapping instance for all respective native calls

    private void Open(ConstString name, ConstString mode)
    {
      try
      {
        // Only the modes "r" and "rw" are accepted; anything else raises an IOException.
        if (mode.ValueEquals("r"))
        {
          this.file = File.OpenRead(ConstString.Unwrap(name));
        }
        else if (mode.ValueEquals("rw"))
        {
          // "rw" creates the file if it is missing and does not truncate existing content.
          this.file = File.Open(ConstString.Unwrap(name), FileMode.OpenOrCreate, FileAccess.ReadWrite);
        }
        else
        {
          throw new IOException("Invalid argument to RandomAccessFile constructor.");
        }
      }
      catch (UnauthorizedAccessException e)
      {
        // Access errors are rethrown as IOException so callers handle a single exception type.
        throw new IOException(e.Message);
      }
    }

    /// <summary>Closes the file.</summary>
    public void Close()
    {
      this.file.Close();
    }

    /// <summary>Returns the current location in the file.</summary>
    public long GetFilePointer()
    {
      return this.file.Position;
    }

    /// <summary>Returns the length of this file as a long.</summary>
    internal long Length()
    {
      return this.file.Length;
    }

    /// <summary>Reads a byte of data from this file.</summary>
    public int Read()
    {
      return this.file.ReadByte();
    }

    /// <summary>Reads up to buffer.Length bytes of data from this file into a buffer.</summary>
    /// <param name="buffer">The byte array to read into.</param>
    public int Read(byte[] buffer)
    {
      return this.Read(buffer, 0, buffer.Length);
    }

    /// <summary>Reads up to count bytes of data from this file into a buffer.</summary>
    /// <param name="buffer">The byte array to read into.</param>
    /// <param name="offset">The offset in buffer to read the bytes.</param>
    /// <param name="count">The maximum number of bytes to read.</param>
    public virtual int Read(byte[] buffer, int offset, int count)
    {
      // A zero count returns 0 before the -1 end-of-file mapping below can apply.
      if (count == 0)
      {
        return 0;
      }

      int cur = this.file.Read(buffer, offset, count);
      // End of file is reported as -1.
      return (cur == 0) ? -1 : cur; 
    }

    /// <summary>Reads a byte of data from this file.</summary>
    public byte ReadByte()
    {
      int cur = this.file.ReadByte();
      if (cur == -1)
      {
        // Unlike Read(), hitting the end throws here instead of returning -1.
        throw new IOException("EOF");
      }

      byte value = (byte)cur;
      return value;
    }

    /// <summary>Sets the file-pointer offset, measured from the beginning of this file, at which the next read or write occurs.</summary>
    public void Seek(long position)
    {
      this.file.Seek(position, SeekOrigin.Begin);
    }

    /// <summary>Sets the length of this file.</summary>
    public void SetLength(long newLength)
    {
      this.file.SetLength(newLength);
    }

    /// <summary>Writes the specified byte to this file.</summary>
    /// <param name="data">The byte to write.</param>
    public void Write(int data)
    {
      this.file.WriteByte((byte)data);
    }

    /// <summary>Writes an array of bytes to this file starting at the current position.</summary>
    /// <param name="data">The byte array to be written.</param>
    public void Write(byte[] data)
    {
      this.Write(data, 0, data.Length);
    }

    /// <summary>Writes len bytes from the specified byte array to this file, starting at the current file pointer.</summary>
    /// <param name="data">The data to be written.</param>
    /// <param name="offset">The byte array start offset.</param>
    /// <param name="count">The length to write.</param>
    public void Write(byte[] data, int offset, int count)
    {
      this.file.Write(data, offset, count);
    }

    /// <summary>Skips over up to count bytes and returns the number skipped.</summary>
    public int SkipBytes(int count)
    {
      if (count < 1) return 0;
      // Skips by reading into a scratch array, so the cost grows with count; hitting the end
      // returns 0.
      byte[] skipped = new byte[count];
      int cur = Read(skipped, 0, count);
      return cur > 0 ? cur : 0;
    }
  }
}
