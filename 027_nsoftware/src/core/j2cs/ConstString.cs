/*
 * Wraps a .NET string and forwards most text operations to it, rewrapping string results as
 * ConstString where the caller expects one.
 */
using System;

namespace nsoftware.core.j2cs {
  internal partial class ConstString {
    private string value;

    internal int Length() { return value.Length; }

    /// <summary>
    /// Null passes through both ways, so Unwrap(Wrap(null)) is null rather than an empty string.
    /// </summary>
    public static String Unwrap(ConstString str)
    {
      return str != null ? str.value : null;
    }

    public static ConstString Wrap(String str)
    {
      return str != null ? new ConstString(str) : null;
    }

    /// <summary>
    /// Throws on a null argument because it reads value from both.
    /// </summary>
    public static ConstString Concat(ConstString first, ConstString second)
    {
      return new ConstString(first.value + second.value);
    }

    internal char CharAt(int index)
    {
      return value[index];
    }

    internal static String ValueOf(Object obj)
    {
      return obj.ToString();
    }

    internal String[] Split(params char[] separators)
    {
      return value.Split(separators);
    }

    internal String[] Split(char[] separators, int count)
    {
      return value.Split(separators, count);
    }

    internal String Substring(int begin)
    {
      return value.Substring(begin);
    }

    /// <summary>
    /// Takes an end index, not a length: Substring(2, 5) on "abcdefg" returns "cde".
    /// </summary>
    internal String Substring(int begin, int end)
    {
      return value.Substring(begin, end - begin);
    }

    internal String ToUpper()
    {
      return value.ToUpper();
    }

    internal String ToLower()
    {
      return value.ToLower();
    }

    internal ConstString Trim()
    {
      return Wrap(value.Trim());
    }

    internal int IndexOf(String text)
    {
      return value.IndexOf(text);
    }

    internal int IndexOf(String text, int start)
    {
      return value.IndexOf(text, start);
    }

    internal int IndexOf(String text, int start, int count)
    {
      return value.IndexOf(text, start, count);
    }

    internal int IndexOf(char ch)
    {
      return value.IndexOf(ch);
    }

    internal int IndexOf(char ch, int start)
    {
      return value.IndexOf(ch, start);
    }

    internal int LastIndexOf(char ch)
    {
      return value.LastIndexOf(ch);
    }

    internal int LastIndexOf(String text)
    {
      return value.LastIndexOf(text);
    }

    internal int LastIndexOf(char ch, int start)
    {
      return value.LastIndexOf(ch, start);
    }

    internal int LastIndexOf(String text, int start)
    {
      return value.LastIndexOf(text, start);
    }

    internal bool StartsWith(String text)
    {
      return value.StartsWith(text);
    }

    internal bool EndsWith(String text)
    {
      return value.EndsWith(text);
    }

    /// <summary>
    /// Only another ConstString can be equal, so a plain String with the same text gives false;
    /// ValueEquals compares against a String instead.
    /// </summary>
    public override bool Equals(Object obj)
    {
      return obj is ConstString ? value.Equals(((ConstString)obj).value) : false;
    }

    /// <summary>
    /// Hashes the wrapped text so that equal ConstStrings give equal hashes, matching Equals.
    /// </summary>
    public override int GetHashCode()
    {
      return value.GetHashCode();
    }

    internal bool ValueEquals(String text)
    {
      return value.Equals(text);
    }

    /// <summary>
    /// Compares without regard to case using the current culture's rules via String.Compare.
    /// </summary>
    internal bool EqualsIgnoreCase(String text)
    {
      return String.Compare(value, text, true) == 0;
    }

    internal ConstString Replace(char oldChar, char newChar)
    {
      return Wrap(value.Replace(oldChar, newChar));
    }

    /// <summary>
    /// Encodes with Encoding.Default, so the bytes depend on the runtime's default encoding, and
    /// characters it cannot represent may be replaced.
    /// </summary>
    internal byte[] GetBytes()
    {
      return System.Text.Encoding.Default.GetBytes(value);
    }

    public override String ToString()
    {
      return value;
    }
  }
}
