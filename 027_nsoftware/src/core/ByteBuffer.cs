/*
 * A growable byte buffer that keeps a logical length apart from the capacity of its backing array,
 * so bytes past length are spare space. Set and SetOrAppend adopt a caller's array directly. The
 * Append overloads extend length and allocate a larger array with about a quarter of headroom when
 * capacity runs out. The search helpers scan only the first length bytes, and ToArray and Slice
 * each allocate a new array of the requested size. The stored charset is read only by a(), which
 * passes it to ipi51r.a along with the valid bytes.
 */
namespace nsoftware.core
{
    using nsoftware.core.j2cs;
	
	internal class ByteBuffer
	{
        internal ByteBuffer SetCharset(j2cs.ipi51f charset)
        {
            this.charset = charset;
            return this;
        }

        internal void Reset()
        {
            length = 0;
            // Zeroing length discards the contents, and an array of any size other than 256 is
            // swapped for a fresh 256-byte one.
            if (buffer.Length != 256)
                buffer = new byte[256];
        }

		internal ByteBuffer Set(byte[] data, int dataLength)
		{
			// The array is kept rather than copied, so later appends that fit in its spare
			// capacity write into the caller's array.
			buffer = data;
			length = dataLength;
			return this;
		}

		internal ByteBuffer Set(byte[] data)
		{
			return Set(data, data.Length);
		}

		internal ByteBuffer SetOrAppend(byte[] data)
		{
			// When the buffer is empty, the incoming array is adopted as-is instead of being
			// appended.
			return length == 0 ? Set(data) : Append(data);
		}

		internal ByteBuffer Append(ByteBuffer other)
		{
			Append(other.ToArray());
			return this;
		}

		internal ByteBuffer Append(byte[] data)
		{
			if (data != null)
			{
			    int x = length + data.Length;
			    // Capacity grows to the needed size plus a quarter, so needing 100 bytes gives a
			    // 125-byte array.
			    if (buffer.Length < x)
			        ipi51v.a(buffer, 0, buffer = new byte[x + x / 4], 0, length);
			    ipi51v.a(data, 0, buffer, length, data.Length);
			    length += data.Length;
			}
			return this;
		}

		internal ByteBuffer Append(byte[] data, int start, int end)
		{
			if (data != null)
			{
			    // end is exclusive, so start 2 and end 5 append three bytes.
			    int len = end - start;
			    int x = length + len;
			    if (buffer.Length < x)
			        ipi51v.a(buffer, 0, buffer = new byte[x + x / 4], 0, length);
			    ipi51v.a(data, start, buffer, length, len);
			    length += len;
			}
			return this;
		}

		internal ByteBuffer AppendNumber(int value)
		{
			return Append(ipi51r.a(value));
		}

		internal ByteBuffer Append(byte value)
		{
			// Adding one lets an empty zero-length array grow: length 0 gives capacity 1, and
			// length 8 gives 11.
			if (buffer.Length == length)
                ipi51v.a(buffer, 0, buffer = new byte[length + length / 4 + 1], 0, length);
			buffer[length++] = value;
			return this;
		}

	    internal ByteBuffer Remove(int start, int end)
	    {
	        // An empty or out-of-range span leaves the buffer unchanged. For example, with length
	        // 10, Remove(2,5) moves bytes 5..9 down to index 2 and leaves length 7.
	        if (0 <= start && start < end && end <= length)
	        {
	            ipi51v.a(buffer, end, buffer, start, length - end);
	            length -= end - start;
	        }
	        return this;
	    }

		internal ByteBuffer RemoveFrom(int start)
		{
			return Remove(start, length);
		}

		internal static int IndexOf(byte[] data, byte[] pattern, int start, int end)
		{
			// m is one past the last index where the pattern still fits before end: end 10 and a
			// 3-byte pattern give m 8, so the candidates are 0..7.
			int m = end - pattern.Length + 1;
			if (pattern.Length == 0 || m < 0)
				return -1;
			byte l = pattern[0];
			for (int i = start; i < m; i++)
				if (data[i] == l)
				{
					int k;
					for (k = 1; k < pattern.Length; k++)
						if (data[i + k] != pattern[k])
							break;
					if (k == pattern.Length)
						return i;
				}
			return -1;
		}

		internal static int IndexOf(byte[] data, byte[] pattern)
		{
			return IndexOf(data, pattern, 0, data.Length);
		}

		internal int IndexOf(byte[] pattern, int start)
		{
			return IndexOf(buffer, pattern, start, length);
		}

		internal int IndexOf(byte[] pattern)
		{
			return IndexOf(buffer, pattern, 0, length);
		}

		internal static int LastIndexOf(byte[] data, byte[] pattern, int start, int end)
		{
			// start moves back so that the whole pattern ends at or before the original start:
			// start 9 with a 3-byte pattern first tries 7. end is exclusive, so -1 scans down to
			// index 0.
			start -= pattern.Length - 1;
			if (start < 0)
				return - 1;
			byte l = pattern[0];
			for (int i = start; i > end; i--)
			{
				if (data[i] == l)
				{
					int k = 1;
					for (; k < pattern.Length; k++)
						if (data[i + k] != pattern[k])
							break;
					if (k == pattern.Length)
						return i;
				}
			}
			return - 1;
	    }

		internal static int LastIndexOf(byte[] data, byte[] pattern)
		{
			return LastIndexOf(data, pattern, data.Length - 1, - 1);
		}

        internal int LastIndexOf(byte[] pattern, int start)
		{
			return LastIndexOf(buffer, pattern, start, - 1);
		}

		internal int LastIndexOf(byte[] pattern)
		{
			return LastIndexOf(buffer, pattern, length - 1, - 1);
		}

        internal byte[] ToArray()
		{
			byte[] x = new byte[length];
			ipi51v.a(buffer, 0, x, 0, length);
			return x;
		}

        internal byte[] Slice(int start, int end)
		{
			byte[] x = new byte[end - start];
			ipi51v.a(buffer, start, x, 0, end - start);
			return x;
		}

        internal byte[] Slice(int start)
		{
			return Slice(start, length);
		}

		internal int GetLength()
		{
			return length;
		}

        internal byte[] GetBuffer()
		{
			return buffer;
		}

        public j2cs.ipi51f d()
        {
            return ipi51r.b(buffer, 0, length);
        }

        public j2cs.ipi51f a()
        {
            return ipi51r.a(buffer, 0, length, charset);
        }

        private byte[] buffer;
        private int length;
        private j2cs.ipi51f charset;
    }
}
