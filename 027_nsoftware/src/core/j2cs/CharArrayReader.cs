using System;

namespace nsoftware.core.j2cs {
  /// <summary>An input stream which wraps a data array.</summary>
  internal class CharArrayReader {
    private char[] data; //data
    private int position; //location

    public int Length()
    {
      return data.Length;
    }

    private int Read(char[] chars, int offset, int count)
    {
      // At end of data the result is -1, not 0.
      if (position >= data.Length)
      {
        return -1;
      }

      if (position + count > data.Length)
      {
        count = data.Length - position;
      }

      Array.Copy(data, position, chars, offset, count);
      position += count;
      return count;
    }
    
    public int Read(byte[] bytes, int offset, int count)
    {
      char[] cur = new char[count];

      // The temporary array is filled from its start; the offset applies only to the output array.
      count = Read(cur, 0, count);
      if (count == -1)
      {
        return -1;
      }

      for (int i = 0; i < count; i++)
      {
        bytes[offset + i] = (byte)cur[i];
      }
      return count;
    }
    
    public int Read()
    {
      // Masks to one byte, so chars above 0xFF are reduced to their low 8 bits.
      int rc = position < data.Length ? (int)data[position++] & 0xFF : -1;
      return rc;
    }
  }
}
