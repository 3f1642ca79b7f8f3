/*
 * Holds a lock object, a timeout in ir, a stored error in b and an optional thread and wait hook,
 * and waits in short slices on that lock. m rethrows any stored error before and after each slice;
 * d turns a start time plus ir into the time left and passes it to m.
 */
namespace nsoftware.core {
  using System;
  using System.Threading;
  using System.Web;
  using System.Windows.Forms;

  class ipi51a : ipi51h {
    protected internal Object ip;
    /// <summary>
    /// An error stored here is thrown by every later call to m until it is cleared.
    /// </summary>
    protected internal ipi51aa b;
    private ipi51u waitHook;
    protected internal int ir = 0;
    protected internal System.Threading.Thread it = null;

    internal ipi51a(Object lockObject) {
      this.ip = lockObject;
    }

    protected internal void a(System.Threading.Thread thread) {
      this.it = thread;
    }

    internal void a(ipi51u hook) {
      this.waitHook = hook;
    }

    public virtual void l(int timeout) {
      lock (ip) {
        this.ir = timeout;
        j2cs.ipi51w.a(ip);
      }
    }

    public virtual int ab() {
      int result = ir;
      return result;
    }

    public override void e(bool value) {
    }

    public bool a7() {
      bool result = false;
      return result;
    }

    public void aa() {
      lock(ip) { m(50); }
    }

    internal void d(long startTime) {
      // ir is scaled by 1000 to match the clock from ipi51v.a(): start 10000, ir 30, clock 35000
      // gives 5000 left.
      int remaining = (int)(startTime + (ir * 1000) - j2cs.ipi51v.a());
      m(remaining);
    }

    internal virtual void m(int timeout) {
      if(b != null) {
        throw(b);
      }

      // A negative time left means the deadline has passed, so the wait fails with 201.
      if(timeout < 0) {
        throw(new ipi51aa(201));
      }

      try {
        Object context = null;
        try {
          context = HttpContext.Current;
        }
        catch(Exception) {}

        // Windows Forms messages are pumped only when no HttpContext is present.
        if(context == null) {
          System.Windows.Forms.Application.DoEvents();
        }

        if(waitHook != null) {
          waitHook.a(timeout);
        }

        if(timeout > 0) {
          // Each wait lasts at most 100, so callers that loop re-check state and errors often.
          j2cs.ipi51w.a(ip, timeout > 100 ? 100 : timeout);
        }
      }
      catch(Exception) {}

      if(b != null) {
        throw(b);
      }
    }
  }
} // end namespace
