/*
 * Represents a file-system path through a FileInfo and answers questions about it as either a file
 * or a directory, checking Directory.Exists where FileInfo alone would miss directories. Most
 * operations catch exceptions and report failure as false, 0 or null instead of throwing. Times
 * cross the boundary as Unix-epoch milliseconds, converted through TimeConverter.
 */
using System;
using System.IO;

namespace nsoftware.core.j2cs {
  /// <summary>A file implementation.</summary>
  /// <remarks>
  /// Uses the .NET System.IO.FileInfo class to do its real work.
  /// </remarks>
  internal partial class FileEntry {
    private FileInfo info;
    private FileNotFoundException notFoundException;

    internal ConstString GetName()
    {
      return info == null ? ConstString.Wrap("") : ConstString.Wrap(info.Name);
    }

    /// <summary>
    /// FileInfo.Exists is false for a directory, so the directory check is needed for folders to
    /// count as existing.
    /// </summary>
    internal bool Exists()
    {
      return info == null ? false : info.Exists || IsDirectory();
    }

    internal bool Delete()
    {
      try
      {
        // Directory.Delete without the recursive flag fails on a non-empty folder, which comes
        // back here as false.
        if (IsDirectory())
        {
          Directory.Delete(info.FullName);
        }
        else
        {
          info.Delete();
        }
        return true;
      }
      catch (Exception)
      {
        return false;
      }
    }

    internal long Length()
    {
      try
      {
        // FileInfo.Length throws for a missing file or a directory, and both cases yield 0.
        return info.Length;
      }
      catch (Exception)
      {
        return 0;
      }
    }

    internal long LastModified()
    {
      return TimeConverter.ToUnixMillis(info.LastWriteTime.Ticks);
    }

    /// <summary>
    /// Only IOException is caught; other failures, such as denied access, reach the caller.
    /// </summary>
    internal bool SetLastModified(long time)
    {
      try
      {
        if (IsDirectory())
        {
          new DirectoryInfo(info.FullName).LastWriteTime = new DateTime(TimeConverter.ToTicks(time));
        }
        else
        {
          info.LastWriteTime = new DateTime(TimeConverter.ToTicks(time));
        }
        return true;
      }
      catch (IOException)
      {
        return false;
      }
    }

    internal static FileEntry CreateTempFile(String prefix, String suffix)
    {
      // Path.GetTempFileName creates an empty file on disk and returns its path.
      FileEntry cur = new FileEntry(Path.GetTempFileName());
      return cur;
    }

    internal bool RenameTo(FileEntry dest)
    {
      try
      {
        info.MoveTo(ConstString.Unwrap(dest.GetCanonicalPath()));
      }
      catch (Exception)
      {
        return false;
      }
      return true;
    }

    public String GetAbsolutePath()
    {
      return info.FullName;
    }

    internal ConstString GetCanonicalPath()
    {
      if (info == null)
      {
        throw notFoundException;
      }
      else
      {
        return ConstString.Wrap(info.FullName);
      }
    }

    internal FileEntry GetCanonicalFile()
    {
      return new FileEntry(ConstString.Unwrap(GetCanonicalPath()));
    }

    internal String GetPath()
    {
      return info.FullName;
    }

    internal bool IsDirectory()
    {
      return info == null ? false : Directory.Exists(info.FullName);
    }

    internal bool Mkdirs()
    {
      try
      {
        // CreateDirectory also creates any missing parent directories, and it succeeds if the
        // folder already exists.
        Directory.CreateDirectory(info.FullName);
      }
      catch (Exception)
      {
        return false;
      }
      return true;
    }

    internal ConstString[] List()
    {
      try
      {
        String[] tmp = Directory.GetFileSystemEntries(info.FullName);
        ConstString[] cur = new ConstString[tmp.Length];
        for (int i = 0; i < cur.Length; ++i)
        {
          cur[i] = new ConstString(tmp[i]);
          // Strips everything up to the last '/' and then up to the last '\\', so
          // "C:\\data/sub\\a.txt" becomes "a.txt"; a failed listing returns null.
          int idx = cur[i].LastIndexOf('/');
          cur[i] = ConstString.Wrap(cur[i].Substring(idx + 1));
          idx = cur[i].LastIndexOf('\\');
          cur[i] = ConstString.Wrap(cur[i].Substring(idx + 1));
        }
        return cur;
      }
      catch (Exception)
      {
        return null;
      }
    }

    /// <summary>Wrapper around .NET System.IO.Path.DirectorySeparatorChar</summary>
    /// <returns>The current operating system directory separator symbol.</returns>
    internal static char Separator()
    {
      return Path.DirectorySeparatorChar;
    }
  }
}
