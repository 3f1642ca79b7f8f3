/*
 * Opens an existing file read-only by path and stores the stream in the uv field from ipi51l.
 */
namespace nsoftware.core.j2cs {

	internal class ipi51a : ipi51l {
		internal ipi51a( string A_0 ) {
			try {
                uv = new System.IO.FileStream(A_0, System.IO.FileMode.Open, System.IO.FileAccess.Read); // open file for reading
			} catch ( System.UnauthorizedAccessException ex ) {
				// Access denial is rethrown as IOException with the same message, so callers need
				// to handle only IO errors.
				throw new System.IO.IOException( ex.Message );
			}
		}
	}
}
