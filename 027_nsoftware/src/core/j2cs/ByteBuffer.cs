using System;

namespace nsoftware.core.j2cs {
  // A byte buffer which can hold arbitrary binary data.
  internal partial class ByteBuffer {
    internal ByteBuffer(byte[] data) : this()
    {
      Append(data);
    }

    /// <summary>
    /// The text is converted to bytes through ipi51r.c.
    /// </summary>
    internal ByteBuffer(String text) : this(nsoftware.core.ipi51r.c(ConstString.Wrap(text)))
    {
    }

    /// <summary>Make the buffer an exact size.</summary>
    /// <param name="size"> The size to set the buffer to.</param>
    internal void SetSize(int size)
    {
      // Can shrink the logical length without clearing data, and can grow it, leaving the extra
      // bytes zero.
      SetLength(size);
    }

    protected const int DefaultCapacity = 2048; //buffer size

    protected int length; //tail
    protected int capacity; //size
    protected byte[] buffer; //buffer

    /// <summary>Returns the length of the byte buffer thus far.</summary>
    public int GetLength()
    {
      return length;
    }

    /// <summary>Sets a new length for the byte buffer.</summary>
    /// <param name="newLength">The new length of the byte buffer.</param>
    public void SetLength(int newLength)
    {
      //this length is larger than our current buffer
      if (newLength > buffer.Length)
      {
        byte[] cur = new byte[newLength];

        //copy old byte array into bigger buffer
        System.Array.Copy(buffer, 0, cur, 0, length);
        buffer = cur;
        // Grows to exactly newLength, with no spare room.
        capacity = newLength;
      }

      this.length = newLength;
    }

    /// <summary>Add a byte to the buffer.</summary>
    /// <param name="data">The byte to add.</param>
    public virtual ByteBuffer Append(byte data)
    {
      // Grow the buffer if required.
      if (length == capacity)
      {
        // Grows by half; this assumes capacity is at least 2, or the new array would be no larger
        // and the write would fail.
        capacity += capacity / 2;
        byte[] cur = buffer;
        buffer = new byte[capacity];

        System.Array.Copy(cur, 0, buffer, 0, length);
      }

      //add the byte to the end of the buffer
      buffer[length++] = data;
      return this;
    }

    public virtual ByteBuffer Append(Object obj)
    {
      return Append(obj.ToString());
    }

    /// <summary>Append another byte buffer onto this one.</summary>
    /// <param name="other">The byte buffer to add.</param>
    public virtual ByteBuffer Append(ByteBuffer other)
    {
      // Goes through a string round trip instead of copying bytes, so the result depends on the
      // ipi51r conversions.
      return Append(ConstString.Unwrap(other.ToConstString()));
    }

    /// <summary>Add a byte array to the buffer.</summary>
    /// <param name="data">The byte array to add.</param>
    public virtual ByteBuffer Append(byte[] data)
    {
      return Append(data, 0, data.Length);
    }

    /// <summary>Add part of a byte array to the buffer.</summary>
    /// <param name="data">The byte array to add bytes from.</param>
    /// <param name="offset">The index to start copying from.</param>
    /// <param name="count">The number of bytes to copy.</param>
    public virtual ByteBuffer Append(byte[] data, int offset, int count)
    {
      // Grow the buffer if required.
      if (length + count > capacity)
      {
        // Adds count on top of the 50% growth so a single large append always fits.
        capacity += capacity / 2 + count;
        byte[] cur = buffer;
        buffer = new byte[capacity];
        System.Array.Copy(cur, 0, buffer, 0, length);
      }

      System.Array.Copy(data, offset, buffer, length, count);
      length += count;
      return this;
    }

    public virtual ByteBuffer Append(String text)
    {
      return Append(nsoftware.core.ipi51r.c(ConstString.Wrap(text)));
    }

    public virtual ByteBuffer Append(char ch)
    {
      return Append((byte)ch);
    }

    public virtual ByteBuffer Append(char[] chars, int offset, int count)
    {
      byte[] cur = new byte[count];
      for (int i = 0; i < count; ++i)
      {
        // Each char is cut to its low byte; characters above 0xFF lose their high bits.
        cur[i] = (byte)chars[i + offset];
      }
      return Append(cur, 0, count);
    }

    /// <summary>Returns the character at the specified index.</summary>
    /// <param name="index">The index of the character to return.</param>
    /// <returns></returns>
    public char CharAt(int index)
    {
      // The index is not checked against length, only against the backing array.
      return (char)buffer[index];
    }

    /// <summary>Sets a character into the byte array at the specified index.</summary>
    /// <param name="index">The index of where to set the char.</param>
    /// <param name="ch">The char to set.</param>
    public void SetCharAt(int index, char ch)
    {
      buffer[index] = (byte)ch;
    }

    /// <summary>Returns a copy of the byte buffer as a byte array.</summary>
    /// <returns></returns>
    public virtual byte[] ToArray()
    {
      byte[] buf = new byte[length];
      System.Array.Copy(buffer, 0, buf, 0, length);
      return buf;
    }

    public ConstString ToConstString()
    {
      // Decodes the full copy through ipi51r.b.
      return nsoftware.core.ipi51r.b(ToArray(), 0, length);
    }
  }
}
