/*
 * Wraps a listening socket uy together with a wait time uz in milliseconds. The shorter
 * constructors chain into a three-argument one, where the one-argument form passes 50 as the
 * second value. Connections come in either through c(), which waits up to uz, or through the
 * BeginAccept and EndAccept pair, and a() closes the socket.
 */
namespace nsoftware.core.j2cs {

	internal partial class ipi51d {
		private System.Net.Sockets.Socket uy;
		private int uz;

		internal ipi51d ( int A_0, int A_1, string A_2 ) : this ( A_0, A_1, ipi51c.c( ipi51f.a( A_2 ) ) ) {
		}

		internal ipi51d ( int A_0, int A_1 ) : this ( A_0, A_1, ipi51c.a() ) {
		}

		internal ipi51d ( int A_0 ) : this ( A_0, 50, ipi51c.a() ) {
		}

		/// <summary>
		/// Sets the accept wait in milliseconds; c() multiplies it by 1000 because Socket.Poll
		/// takes microseconds, so values above about 2,147,483 overflow int.
		/// </summary>
		internal void a( int A_0 ) {
			uz = A_0 ;
		}

		internal int b() {
			int port = ( ( System.Net.IPEndPoint ) uy.LocalEndPoint ).Port;
			return port;
		}

		internal System.Net.Sockets.Socket c() {
			System.Net.Sockets.Socket socket;
			// For example, uz = 5 polls for 5000 microseconds; with uz = 0, Poll returns at once,
			// so Accept runs only if a connection is already pending.
			if( uy.Poll( uz * 1000, System.Net.Sockets.SelectMode.SelectRead ) ) {
				socket = uy.Accept();
			} else {
				// No pending connection within uz means ipi51o is thrown instead of blocking in
				// Accept.
				throw new ipi51o(); // TIMEOUT
			}
			return socket;
		}

		/// <summary>
		/// The result must be passed to a(IAsyncResult) to obtain the accepted socket.
		/// </summary>
		internal System.IAsyncResult a( System.AsyncCallback A_0, object A_1 ) {
			System.IAsyncResult result = uy.BeginAccept( A_0, A_1 );
			return result;
		}

		internal System.Net.Sockets.Socket a( System.IAsyncResult A_0 ) {
			System.Net.Sockets.Socket socket = uy.EndAccept( A_0 );
			return socket;
		}

		internal void a() {
			uy.Close();
		}
	}
}
