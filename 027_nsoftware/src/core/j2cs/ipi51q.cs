namespace nsoftware.core.j2cs {

	internal class ipi51q : ipi51l {
		internal ipi51q( ipi51s A_0 ) {
			try {
                // FileMode.Create overwrites an existing file, so any earlier contents are lost.
                uv = new System.IO.FileStream(ipi51f.a(A_0.h()), System.IO.FileMode.Create); // open for writing, create/recreate/overwrite as necessary
			} catch ( System.UnauthorizedAccessException ex ) {
				// Access errors become IOException, matching the read-only stream.
				throw new System.IO.IOException( ex.Message );
			}
		}

		/// <summary>
		/// The same as the other constructor, but takes the path directly.
		/// </summary>
		internal ipi51q( string A_0 ) {
			try {
                uv = new System.IO.FileStream(A_0, System.IO.FileMode.Create); // open file for writing, create/recreate/overwrite as necessary
			} catch ( System.UnauthorizedAccessException ex ) {
				throw new System.IO.IOException( ex.Message );
			}
		}
	}
}
