using System;
using nsoftware.core.j2cs;

namespace nsoftware.core {
  /// <summary>Builds and parses binary messages held in a byte buffer.</summary>
  internal class MessageBuffer {
    /// <summary>
    /// Constant type identifier for this kind of message; nothing in this class reads it.
    /// </summary>
    public const int MessageType = 1060;
    private byte[] buffer;
    private int writePos;
    private int readPos;

    /// <summary>Return the number of bytes written plus 16.</summary>
    public int TotalLength()
    {
      // The extra 16 is added on top of the written bytes, so an empty buffer reports 16.
      return (writePos + 16);
    }

    /// <summary>Ensure buffer has enough free space to handle n bytes.</summary>
    private void EnsureCapacity(int count)
    {
      // Grows to exactly the size needed, with no spare room, so repeated small writes reallocate
      // each time.
      if (writePos + count > buffer.Length)
      {
        byte[] cur = buffer;
        buffer = new byte[writePos + count];
        SystemUtil.ArrayCopy(cur, 0, buffer, 0, writePos);
      }
    }

    /// <summary>Write a null terminator to the buffer.</summary>
    public void WriteNull()
    {
      EnsureCapacity(1);
      buffer[writePos++] = 0;
    }

    public void Write(byte[] data, int offset, int count)
    {
      EnsureCapacity(count);
      SystemUtil.ArrayCopy(data, offset, buffer, writePos, count);
      writePos += count;
    }

    /// <summary>Append an integer to the buffer in big endian format.</summary>
    /// <param name="value">Integer to append.</param>
    /// <param name="size">Number of bytes to use when writing the integer.</param>
    public void WriteInt(int value, int size)
    {
      Write(EncodeInt(value, size), 0, size);
    }

    /// <summary>Return an integer from the buffer.</summary>
    /// <param name="size">Number of bytes to read.</param>
    /// <returns>Integer created from buffer contents.</returns>
    public int ReadInt(int size)
    {
      // The position advances before decoding, so a read past the written data still moves readPos
      // and then fails in DecodeInt.
      readPos += size;
      return DecodeInt(buffer, readPos - size, size);
    }

    public void WriteCounted(ConstString text)
    {
      // The length prefix is a single byte, so text of 256 bytes or more has its count truncated
      // to the low byte. The prefix counts characters while the body writes GetBytes(), and the
      // two match only when each character encodes to one byte.
      WriteInt(text.Length(), 1);
      Write(text.GetBytes(), 0, text.Length());
    }

    public ConstString ReadString(int count)
    {
      // Clamps the read to the bytes written so far, so a count that is too large returns a
      // shorter string instead of throwing.
      if (readPos + count > writePos)
      {
        count = writePos - readPos;
      }

      readPos += count;
      return new ConstString(buffer, readPos - count, count);
    }

    public void WriteNullTerminated(ConstString text)
    {
      Write(text.GetBytes(), 0, text.Length());
      WriteNull();
    }

    public ConstString ReadNullTerminated()
    {
      int cur = readPos;
      // Scans to the end of the array, not to writePos, and stops after consuming the zero byte.
      while (readPos < buffer.Length)
      {
        if (buffer[readPos++] == 0)
        {
          break;
        }
      }
      // The minus one drops the terminator from the result; if no zero was found, the last byte is
      // dropped instead.
      return new ConstString(buffer, cur, readPos - cur - 1);
    }

    public void WriteTagged(int tag, byte[] data)
    {
      // The tag and the length are each two bytes, so only their low 16 bits are written.
      WriteInt(tag, 2);
      WriteInt(data.Length, 2);
      Write(data, 0, data.Length);
    }

    /// <summary>
    /// Returns the live backing array, which may be longer than the written data; callers must
    /// bound it with TotalLength or their own count.
    /// </summary>
    public byte[] GetBuffer()
    {
      return buffer;
    }

    /// <summary>Encode an integer into a two's complement byte array with the given length.</summary>
    /// <param name="value">Integer to encode.</param>
    /// <param name="size">Number of bytes to use when encoding the integer.</param>
    /// <returns>Byte array containing two's complement encoding of integer.</returns>
    internal static byte[] EncodeInt(int value, int size)
    {
      byte[] p = new byte[size];

      int i = 0;
      while (i < size)
      {
        // Fills from the last index backward, giving big-endian order; for example 0x0102 with
        // size 2 gives {0x01, 0x02}.
        p[size - i++ - 1] = (byte)(value & 0xFF);
        // The arithmetic shift keeps the sign, so -1 with size 3 gives {0xFF, 0xFF, 0xFF}.
        value >>= 8;
      }

      return p;
    }

    /// <summary>Decode two's complement encoded integer from a byte array.</summary>
    /// <param name="data">Byte array containing integer.</param>
    /// <param name="offset">Index of the first byte.</param>
    /// <param name="count">Number of bytes.</param>
    /// <returns>Integer decoded from bytes in byte array.</returns>
    internal static int DecodeInt(byte[] data, int offset, int count)
    {
      int cur = 0;
      for (int i = offset; i < offset + count; i++)
      {
        // Accumulates unsigned, so bytes read with a size under 4 are not sign-extended; {0xFF,
        // 0xFF} decodes as 65535, not -1.
        cur <<= 8;
        cur += (data[i] & 0xFF);
      }
      return cur;
    }

    public static byte[] Empty = new byte[]{};
  }
}
