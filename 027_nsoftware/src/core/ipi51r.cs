/*
 * Converts mail header text and body bytes between strings and encoded bytes, under a mode chosen
 * with b(int). In mode mh, EncodeHeader splits a header into whitespace-led words. Any word with a
 * character above 0x7F begins an ISO-2022-JP run, which AppendEncodedWord writes as base64
 * "=?charset?B?...?=" chunks; AppendFolded breaks lines past 65 bytes. f reverses this by decoding
 * encoded words and then ISO-2022-JP escape spans. The mode also sets the input and output
 * charsets used by d(byte[]) and g, which d(ipi51f) can override from a content type. Static
 * helpers do dot-stuffing, minimal byte packing of an int, and conversions that wrap encoding
 * failures in ipi51aa.
 */
using System.Text;
using nsoftware.core.j2cs;

namespace nsoftware.core
{
  internal class ipi51r
  {
    /// <summary>
    /// Mode values for b(int); mi is the exclusive upper bound, so only mg and mh are valid modes.
    /// </summary>
    internal const int mg = 0;
    internal const int mh = 1;
    internal const int mi = 2;
    /// <summary>
    /// CRLF, used as the fold break and to find where the current output line starts.
    /// </summary>
    internal static byte[] mj = new byte[] {13, 10};
    internal static ipi51f mk = ipi51f.a("");
    internal static byte[] ml = new byte[] {(byte) ' '};
    internal static byte[] mm = new byte[] {(byte) '\t'};
    internal static ipi51f h = ipi51f.a("US-ASCII");
    internal static ipi51f i = ipi51f.a("UTF8");
    internal static ipi51f j = ipi51f.a("ISO-8859-1");
    internal static ipi51f k = ipi51f.a("ISO-2022-JP");
    internal static ipi51f l = ipi51f.a("SJIS");
    /// <summary>
    /// Set to mk in the static constructor and used as the plain, unencoded charset marker.
    /// </summary>
    internal static ipi51f m;
    internal static ipi51f n;
    /// <summary>
    /// Allowed charsets for b(ipi51f, int); it lacks k, so that path never produces encoded words.
    /// </summary>
    private static ipi51e defaultCharsets;
    private int mode;
    private ipi51f inputCharset;
    private ipi51f outputCharset;

    static ipi51r()
    {
      m = mk;
      n = mk;
      defaultCharsets = new ipi51e();
      defaultCharsets.a(m);
      defaultCharsets.a(h);
    }

    private ipi51e charsets;
    /// <summary>
    /// Values outside 0..1 fall back to mg. Rebuilds the allowed list, so calling it again resets
    /// any input charset taken from a content type.
    /// </summary>
    internal void b(int newMode)
    {
      mode = newMode < 0 || newMode >= mi ? mg : newMode;
      charsets = new ipi51e();
      switch (mode)
      {
        case mg:
          outputCharset = inputCharset = null;
          charsets.a(m);
          charsets.a(h);
          break;

        case mh:
          outputCharset = k;
          inputCharset = n;
          charsets.a(m);
          charsets.a(h);
          charsets.a(k);
          break;
      }
    }

    internal int c()
    {
      return mode;
    }

    /// <summary>
    /// Reapplies the current mode, restoring its default charsets.
    /// </summary>
    internal void a()
    {
      b(mode);
    }

    internal ipi51f b()
    {
      return inputCharset == null ? mk : inputCharset;
    }

    internal void e(ipi51f charset)
    {
      inputCharset = charset;
    }

    internal ipi51f d()
    {
      return outputCharset == null ? mk : outputCharset;
    }

    /// <summary>
    /// A character is a candidate for k when any bit of 0xFF80 is set, that is, when its code is
    /// 128 or above. For example, 'A' (0x41) gives m and 'é' (0xE9) gives k. If the allowed list
    /// does not accept the candidate, plain m is used.
    /// </summary>
    private static ipi51f SelectCharset(char ch, ipi51e allowed)
    {
      ipi51f candidate = (ch & 65408) != 0 ? k : m;
      return allowed.d(candidate) ? candidate : m;
    }

    internal ipi51f b(ipi51f text, int flags)
    {
      return EncodeHeader(text, flags, defaultCharsets);
    }

    internal ipi51f a(ipi51f text, int flags)
    {
      return EncodeHeader(text, flags, charsets);
    }

    /// <summary>
    /// Returns the new line length. When the line passes 65 bytes, the buffer is split at the later
    /// of the last space and the last tab, and CRLF is put between the two parts. The length
    /// restarts at the size of the part that follows the break, so that part is counted as the
    /// start of the new line.
    /// </summary>
    private static int AppendFolded(ipi51aw buffer, byte[] data, int lineLength)
    {
      buffer.e(data);
      lineLength += data.Length;
      if (lineLength > 65)
      {
        int breakAt = System.Math.Max(buffer.b(ml), buffer.b(mm));
        byte[] tail = buffer.b(breakAt);
        buffer.a(breakAt).e(mj).e(tail);
        lineLength = tail.Length;
      }

      return lineLength;
    }

    private static void AppendEncodedWord
    (
      ipi51aw buffer,
      ipi51f text,
      ipi51f charset,
      ipi51f previousCharset
    )
    {
      // A search that finds no CRLF gives -1 + 2 = 1, which means the text is all on one line
      // starting at 0. For example, with a 100-byte buffer and its last CRLF at 70, the line
      // starts at 72 and is 28 bytes long.
      int lineStart = buffer.b(mj) + 2;
      if (lineStart == 1)
      {
        lineStart = 0;
      }

      int lineLength = buffer.b() - lineStart;
      // Plain text is fed word by word, each word led by its whitespace character, so that folds
      // only fall at whitespace.
      if (charset.c(ipi51f.a(m)))
      {
        ipi51j word = new ipi51j();
        for (int index = 0; index < text.d(); index++)
        {
          char ch = text.b(index);
          if (ch == ' ' || ch == '\t' || ch == '\r' || ch == '\n')
          {
            lineLength = AppendFolded(buffer, b(word.h()), lineLength);
            word = new ipi51j(ch + ipi51f.a(mk));
          }
          else
          {
            word.a(ch);
          }
        }

        AppendFolded(buffer, b(word.h()), lineLength);
      }
      else
      {
        ipi51aw encoded = new ipi51aw();
        ipi51o coder = new ipi51o(null, new object());
        coder.g(1);
        int start = 0;
        // After plain text, a leading blank is written outside the encoded word so it stays
        // visible as a separator. After an encoded run, a space is put first instead.
        if (previousCharset.c(ipi51f.a(m)))
        {
          char first = text.b(0);
          if (first == ' ' || first == '\t')
          {
            start = 1;
            lineLength = AppendFolded(buffer, new byte[] {(byte) first}, lineLength);
          }
        }
        else
        {
          encoded.a(ml);
        }

        while (start < text.d())
        {
          try
          {
            // The subtracted term is the fixed overhead of one encoded word plus the charset name.
            // For ISO-2022-JP (11 characters) it is 20, so at line length 30 the room is 15.
            int room = 65 - lineLength - (3 + charset.d() + 1 + 1 + 1 + 2 + 1);
            // If there is too little room, the room is measured from the last whitespace, where
            // AppendFolded would break. If there is still too little, it is sized for a fresh
            // line.
            if (room < 16)
            {
              int breakAt = System.Math.Max(buffer.b(ml), buffer.b(mm));
              room = 65 - (buffer.b() - breakAt) - (3 + charset.d() + 1 + 1 + 1 + 2 + 1);
            }

            if (room < 16)
            {
              room = 64 - (3 + charset.d() + 1 + 1 + 1 + 2 + 1);
            }

            // Base64 turns every 4 output characters into 3 bytes, and the division by 2 assumes
            // about two bytes per character. With room 44: (42*3)/4/2 = 15 characters per chunk.
            int end = start + ((room - 2) * 3) / 4 / 2;
            if (end > text.d())
            {
              end = text.d();
            }

            // Each chunk is encoded with the charset and base64-coded on its own, so every encoded
            // word decodes by itself.
            coder.a(a(text.a(start, end), ipi51f.a(charset)));
            coder.f(4);
            encoded.e(b(ipi51f.a(ipi51f.a(ipi51f.a("=?"), charset), ipi51f.a("?B?")))).e
            (
              coder.w()
            ).e
            (
              b(ipi51f.a("?="))
            );
            lineLength = AppendFolded(buffer, encoded.f(), lineLength);
            start = end;
            encoded.a(ml);
          }
          catch (System.Exception)
          {
            break;
          }
        }
      }
    }

    /// <summary>
    /// pending holds the text of the current run in currentCharset, and word holds the word being
    /// read, led by its whitespace. The first non-plain character of a word writes out pending as
    /// it stands, and that word becomes the start of a new encoded run. The run then lasts, ASCII
    /// words included, until a quote or the end. For "Hi 日本", "Hi" is written plain, then " 日本" is
    /// encoded, with its leading space kept outside the encoded word.
    /// </summary>
    private ipi51f EncodeHeader(ipi51f text, int flags, ipi51e allowed)
    {
      ipi51aw output = new ipi51aw();
      ipi51f pending = mk;
      ipi51f word = mk;
      ipi51f wordCharset = m;
      ipi51f currentCharset = m;
      ipi51f previousCharset = m;
      for (int index = 0; index < text.d(); index++)
      {
        char ch = text.b(index);
        // Line breaks in the input count as spaces, so no raw CR or LF reaches the output.
        if (ch == '\r' || ch == '\n')
        {
          ch = ' ';
        }

        if (ch == ' ' || ch == '\t')
        {
          pending = ipi51f.a(pending, word);
          word = ipi51f.a(ch + ipi51f.a(mk));
          wordCharset = m;
        }
        else if (ch == '"')
        {
          // An unescaped quote ends the run and is written as plain text, which keeps quoted
          // strings outside encoded words. A quote after a backslash stays in the word.
          if (!word.a().EndsWith("\\"))
          {
            pending = ipi51f.a(pending, word);
            AppendEncodedWord(output, ipi51f.a(pending.a()), currentCharset, previousCharset);
            pending = mk;
            AppendEncodedWord(output, ipi51f.a("\""), m, currentCharset);
            currentCharset = previousCharset = wordCharset = m;
            word = mk;
          }
          else
          {
            word = ipi51f.a(ipi51f.a(word) + ch);
          }
        }
        else
        {
          ipi51f charset = SelectCharset(ch, allowed);
          if (!charset.c(ipi51f.a(wordCharset)))
          {
            if (charset.c(ipi51f.a(currentCharset)))
            {
              wordCharset = charset;
            }
            else if (!charset.c(ipi51f.a(m)))
            {
              AppendEncodedWord(output, ipi51f.a(pending.a()), currentCharset, previousCharset);
              pending = mk;
              previousCharset = currentCharset;
              wordCharset = currentCharset = charset;
            }
          }

          word = ipi51f.a(ipi51f.a(word) + ch);
        }
      }

      pending = ipi51f.a(pending, word);
      AppendEncodedWord(output, ipi51f.a(pending.a()), currentCharset, previousCharset);
      return b(output.f());
    }

    /// <summary>
    /// Mode mg returns the header unchanged. Otherwise there are two passes: first each
    /// "=?charset?enc?text?=" is decoded with its named charset, and then ISO-2022-JP escape spans
    /// left in the result are decoded.
    /// </summary>
    internal ipi51f f(ipi51f header)
    {
      if (mode == mg)
      {
        return header;
      }

      ipi51f decoded = mk;
      int start;
      int separator;
      int secondSeparator;
      int position = 0;
      for (;;)
      {
        start = header.b("=?", position);
        if (start == -1)
        {
          break;
        }

        start += 2;
        int end = header.b("?=", start);
        if (end == -1)
        {
          break;
        }

        decoded = ipi51f.a(decoded, ipi51f.a(header.a(position, start - 2)));
        position = end;
        separator = header.b("?", start);
        // An encoded word without its charset or encoding part ends the scan.
        if (separator == position)
        {
          break;
        }

        ipi51f charsetName = ipi51f.a(header.a(start, separator));
        separator++;
        secondSeparator = header.b("?", separator);
        if (secondSeparator == position)
        {
          break;
        }

        ipi51f encoding = ipi51f.a(header.a(separator, secondSeparator));
        secondSeparator++;
        ipi51f encodedText = ipi51f.a(header.a(secondSeparator, position));
        try
        {
          ipi51o coder = new ipi51o(null, new object());
          coder.b(b(encodedText));
          // "b" (of any case the e call accepts) selects coder mode 1, the same mode the encoder
          // uses for "?B?"; any other encoding uses mode 2.
          coder.g(encoding.e("b") ? 1 : 2);
          coder.f(3);
          decoded = ipi51f.a(decoded, a(coder.j(), charsetName));
        }
        catch (System.Exception)
        {
        }

        // Skips past "?=". One following space is also skipped when another encoded word follows,
        // so the space between adjacent encoded words is dropped.
        position += 2;

        if (header.b(" ", position) == position && header.b("=?", position + 1) == position + 1)
        {
          position++;
        }
      }

      decoded = ipi51f.a(decoded, ipi51f.a(header.a(position)));
      ipi51f result = mk;
      separator = 0;
      for (;;)
      {
        // Finds a switch into JIS X 0208 (ESC $ @ or ESC $ B). The span up to and including the
        // switch back (ESC ( B or ESC ( J) is turned back into ASCII bytes and decoded as
        // ISO-2022-JP.
        start = decoded.b("\u001b$@", separator);
        if (start == -1)
        {
          start = decoded.b("\u001b$B", separator);
        }

        if (start == -1)
        {
          break;
        }

        result = ipi51f.a(result, ipi51f.a(decoded.a(separator, start)));
        separator = decoded.b("\u001b(B", start);
        if (separator == -1)
        {
          separator = decoded.b("\u001b(J", start);
        }

        // With no closing escape, the search stops and the text from the opening escape on is
        // copied unchanged below.
        if (separator == -1)
        {
          separator = start;
          break;
        }

        separator += 3;
        try
        {
          result = ipi51f.a(result, a(b(ipi51f.a(decoded.a(start, separator))), k));
        }
        catch (System.Exception)
        {
        }
      }

      if (separator < decoded.d())
      {
        result = ipi51f.a(result, ipi51f.a(decoded.a(separator)));
      }

      return result;
    }

    /// <summary>
    /// Uses the input charset if one is set and non-empty, otherwise Encoding.Default, which
    /// depends on the platform.
    /// </summary>
    internal ipi51f d(byte[] data)
    {
      return inputCharset != null && inputCharset.d() > 0 ? a(data, inputCharset) : c(data);
    }

    internal byte[] g(ipi51f text)
    {
      return outputCharset != null && outputCharset.d() > 0 ? a(ipi51f.a(text), ipi51f.a(outputCharset)) : c
      (
        text
      );
    }

    /// <summary>
    /// Does nothing in mode mg, where the input charset is null. For `text/plain; charset="utf-8"`,
    /// the value after '=' up to ';' or the end is taken, and one leading and one trailing quote
    /// are removed, giving utf-8.
    /// </summary>
    internal void d(ipi51f contentType)
    {
      if (inputCharset == null)
      {
        return;
      }

      int index = contentType.e().IndexOf("charset");
      if (index == -1)
      {
        return;
      }

      index = contentType.b("=", index);
      if (index == -1)
      {
        return;
      }

      int valueStart = index + 1;
      index = contentType.b(";", valueStart);
      inputCharset = ipi51f.a(index == -1 ? contentType.a(valueStart) : contentType.a(valueStart, index));
      inputCharset = inputCharset.b();
      if (inputCharset.g("\""))
      {
        inputCharset = ipi51f.a(inputCharset.a(1));
      }

      if (inputCharset.b("\""))
      {
        inputCharset = ipi51f.a(inputCharset.a(0, inputCharset.d() - 1));
      }
    }

    /// <summary>
    /// Dot-stuffs the data. A leading "." becomes "..", and every "\n." becomes "\n..". For
    /// example, "a\n.b" becomes "a\n..b".
    /// </summary>
    internal static ipi51aw a(ipi51aw data)
    {
      int position = 0;
      byte[] dot = b(ipi51f.a("."));
      byte[] lineDot = b(ipi51f.a("\n."));
      ipi51aw output = new ipi51aw();
      if (data.d(dot) == 0)
      {
        output.e(dot).e(dot);
        position = 1;
      }

      int found;
      // The search starts at the current position, and a match at offset 0 is handled too. The
      // leading-dot case above handles a dot at the very start of the data.
      while ((found = data.c(lineDot, position)) >= 0)
      {
        output.e(data.b(position, found)).e(lineDot).e(dot);
        position = found + 2;
      }

      return output.e(data.b(position, data.b()));
    }

    /// <summary>
    /// Returns the int's significant bytes, low byte first. The loop drops leading zero bytes,
    /// scanning from the top mask 0xFF000000 downward. For example, 0x0102 gives {0x02, 0x01}, 0
    /// gives an empty array, and any negative value gives 4 bytes.
    /// </summary>
    internal static byte[] a(int value)
    {
      int length = 4;
      uint mask;
      for (mask = (uint) 0xff000000; length > 0 &&
        ((long) (ulong) mask & value) == 0; length--, mask >>= 8)
      {
      }

      byte[] bytes = new byte[(int) (uint) length];
      for (int index = 0; index < length; index++)
      {
        bytes[index] = (byte) value;
        value >>= 8;
      }

      return bytes;
    }

    internal static ipi51f a(byte[] data, int offset, int count, ipi51f charset)
    {
      try
      {
        return ipi51f.a(Encoding.GetEncoding(ipi51f.a(charset)).GetString(data, offset,
          count));
      }
      catch (System.Exception ex)
      {
        throw new ipi51aa(ex);
      }
    }

    /// <summary>
    /// A null or empty charset means ASCII.
    /// </summary>
    internal static ipi51f a(byte[] data, ipi51f charset)
    {
      try
      {
        Encoding encoding = charset == null || charset.d() == 0 ? Encoding.ASCII : Encoding.
          GetEncoding(ipi51f.a(charset));
        return ipi51f.a(encoding.GetString(data, 0, data.Length));
      }
      catch (System.Exception ex)
      {
        throw new ipi51aa(ex);
      }
    }

    internal static ipi51f c(byte[] data)
    {
      return new ipi51f(Encoding.Default.GetString(data, 0, data.Length));
    }

    internal static ipi51f b(byte[] data, int offset, int count)
    {
      return new ipi51f(Encoding.Default.GetString(data, offset, count));
    }

    internal static ipi51f b(byte[] data)
    {
      return new ipi51f(Encoding.ASCII.GetString(data, 0, data.Length));
    }

    internal static ipi51f a(byte[] data, int offset, int count)
    {
      return new ipi51f(Encoding.ASCII.GetString(data, offset, count));
    }

    internal static ipi51f a(byte[] data)
    {
      return new ipi51f(Encoding.UTF8.GetString(data, 0, data.Length));
    }

    internal static byte[] a(string text, string charset)
    {
      try
      {
        return Encoding.GetEncoding(charset).GetBytes(text);
      }
      catch (System.Exception ex)
      {
        throw new ipi51aa(ex);
      }
    }

    internal static byte[] c(ipi51f text)
    {
      return Encoding.Default.GetBytes(ipi51f.a(text));
    }

    internal static byte[] b(ipi51f text)
    {
      return Encoding.ASCII.GetBytes(ipi51f.a(text));
    }

    internal static byte[] a(ipi51f text)
    {
      return Encoding.UTF8.GetBytes(ipi51f.a(text));
    }
  }
}
