using System;

namespace nsoftware.core.j2cs {
  /// <summary>A circular byte buffer.</summary>
  internal class CircularBuffer : ByteBuffer {
    private int Count() { return Available(); }

    /// <summary>
    /// head is the read index; the inherited length field acts as the write index (tail).
    /// </summary>
    private int head = 0; //begin
    private byte[] delimiter = new byte[0];
    /// <summary>
    /// Needed because head == length means either empty or completely full; this flag tells the two
    /// apart.
    /// </summary>
    private bool empty = true;

    internal CircularBuffer() { }

    internal CircularBuffer(byte[] data)
    {
      Append(data);
      empty = length == 0;
    }

    public void SetDelimiter(byte[] newDelimiter)
    {
      if (newDelimiter == null || newDelimiter.Length == 0)
      {
        delimiter = new byte[0];
      }
      else
      {
        delimiter = new byte[newDelimiter.Length];
        Array.Copy(newDelimiter, 0, delimiter, 0, newDelimiter.Length);
      }
    }

    public byte[] GetDelimiter()
    {
      if (delimiter.Length == 0)
      {
        return new byte[0];
      }
      else 
      {
        byte [] rc = new byte[delimiter.Length];
        Array.Copy(delimiter, 0, rc, 0, delimiter.Length);
        return rc; 
      }
    }

    /// <summary>
    /// Contents are linearized into the new array starting at index 0. Shrinking below the stored
    /// data is not guarded against.
    /// </summary>
    public void Resize(int size)
    {
      byte[] contents = ToArray();
      this.buffer = new byte[size];
      this.capacity = size;
      head = length = 0;
      if (contents.Length > 0)
        Write(contents, 0, contents.Length);
    }

    /// <summary>Return how much data can be read from the buffer.</summary>
    internal int Available()
    { 
      if (empty)
      {
        return 0;
      }
      else if (!empty && head == length)
      {
        return capacity;
      }
      else if (head < length) 
      {
        return length - head;
      }
      else 
      {
        // Wrapped case: for example capacity 8, head 6 and length 2 give 4 bytes.
        return capacity - head + length;
      }
    }

    /// <summary>Return the total size of the buffer.</summary>
    public int Capacity()
    {
      return capacity;
    }

    /// <summary>Write n bytes of data to the buffer.</summary>
    /// <param name="data">Array of bytes to write.</param>
    /// <param name="offset">Starting location in data.</param>
    /// <param name="count">length to write.</param>
    public void Write(byte[] data, int offset, int count)
    {
      // The strict less-than keeps length from reaching capacity on the straight path, so a write
      // that exactly fills the end takes the wrap path and length becomes 0.
      if (length + count < capacity)
      {
        Array.Copy(data, offset, buffer, length, count);
        length += count;
      }
      else
      {
        // The first copy fills to the end of the array and the second wraps to index 0. Nothing
        // checks free space, so an oversized write overwrites unread data.
        Array.Copy(data, offset, buffer, length, capacity - length);
        Array.Copy(data, offset + (capacity - length), buffer, 0, count - (capacity - length));
        length = (length + count) % capacity;
      }

      empty = false;
    }

    /// <summary>Return how much data can be written to the buffer.</summary>
    internal int FreeSpace()
    {
      if (empty)
      {
        return capacity;
      }
      else if (head == length) 
      {
        return 0;
      }
      else if (head < length) 
      {
        // This sums the free space after the tail and before the head.
        int pos = head;
        pos += (capacity - length);

        return pos;
      }
      else 
      {
        int pos  = head;
        pos -= length;

        return pos;
      }
    }

    /// <summary>Search the internal buffer for the delimiter.</summary>
    /// <returns>True if delimiter found.</returns>
    internal bool FindDelimiter(ref int start, ref int end)
    {
      // With no delimiter nothing is searched, and ReadLine returns all data instead.
      if (delimiter.Length == 0)
      {
        return false;
      }

      int scanned = 0;
      int available = Count();
      int pos = head;
      int matched = 0;

      while (scanned < available && matched != delimiter.Length)
      {
        if (buffer[pos] == delimiter[matched])
        {
          matched++;
        }
        else
        {
          // On a mismatch the match resets without re-checking the current byte, so overlapping
          // prefixes such as "\r\r\n" against "\r\n" can be missed.
          matched = 0;
        }

        // The position is taken modulo capacity so the scan follows the wrap from the head.
        pos = (head + (++scanned)) % capacity;
      }

      if (matched != delimiter.Length)
      {
        return false;
      }
      else 
      {
        // Steps back over the matched bytes to the delimiter's first index, with capacity added to
        // keep the result non-negative.
        start = (capacity + pos - matched) % capacity;
        end = pos;
        return true;
      }
    }

    /// <summary>Read the data up to the delimiter, or all data if there is no delimiter.</summary>
    /// <param name="line">Outgoing byte array.</param>
    /// <returns>True if the delimiter was found and the outgoing byte array is populated.</returns>
    internal bool ReadLine(ref byte[] line)
    {
      if (empty)
      {
        return false;
      }

      int start = 0;
      int end = 0;
      bool cur;
      if (cur = FindDelimiter(ref start, ref end))
      {
        // The returned line excludes the delimiter, and head skips past it.
        line = Slice(head, start, false);
        head = end;
      }
      else if (delimiter.Length == 0 || (head == length && !empty))
      {
        line = ToArray();
        head = length = 0;
      }

      // The empty flag is recomputed from the indices after the read.
      empty = head == length;
      return cur;
    }

    /// <summary>Return all data stored in the buffer as a byte array.</summary>
    /// <returns>Byte array of all data, or empty byte array if none.</returns>
    public override byte[] ToArray()
    {
      // The full flag tells Slice that head == length means the whole capacity, not zero bytes.
      return empty ? new byte[0] : Slice(head, length, head == length);
    }

    /// <summary>Return a byte array of all data between a starting location and an ending location.</summary>
    /// <param name="start">Starting location.</param>
    /// <param name="end">Ending location.</param>
    /// <param name="full">Is the buffer full?</param>
    /// <returns>Byte array of data between starting and ending location.</returns>
    internal byte[] Slice(int start, int end, bool full)
    {
      if (start == end && !full)
      {
        return new byte[0];
      }

      // Wrapped size: for example capacity 8, start 6 and end 2 give 4.
      int size = start < end ? end - start : capacity - start + end;
      byte[] result = new byte[size];

      if (start < end)
      {
        Array.Copy(buffer, start, result, 0, size);
      }
      else
      {
        Array.Copy(this.buffer, start, result, 0, capacity - start);
        Array.Copy(this.buffer, 0, result, capacity - start, end);
      }

      return result;
    }
  }
}
