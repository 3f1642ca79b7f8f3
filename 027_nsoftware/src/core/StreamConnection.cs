using nsoftware.core.j2cs;
using System.Threading;
using System;

namespace nsoftware.core
{
/// <summary>
/// Wraps one TCP socket: splits received bytes into lines or chunks in a circular buffer and
/// reports connection, data and send events through the overridable Fire methods. Most members lock
/// ip before they touch shared state.
/// </summary>
internal class StreamConnection:ipi51a
{
	private const int BlockingMode = 0;
	private const int EventMode = 1;

	private int mode;
	private ipi51y socket;

	private System.Net.Sockets.Socket initialSocket;
	private Object remoteResolveToken;
	private System.Net.IPAddress remoteAddress;
	private String remoteHost = "";
	private int remotePort = 0;
	private Object localResolveToken;
	private System.Net.IPAddress localAddress;
	private String localHost = "";
	private int localPort = 0;

	/// <summary>
	/// Default sizes are kept and pushed to the socket once it connects, so setting them before
	/// connecting still has an effect.
	/// </summary>
	private int receiveBufferSize = 2048;
	private int sendBufferSize = 2048;
	private byte[] eol = ipi51h.j;
	private int maxLineLength = 2048;

	private bool acceptData = true;
	private bool linger = true;
	private bool keepAlive = true;

	private byte[] buffer;
	private int bufferStart;
	private int scanIndex;
	private int bufferEnd;
	private bool receiveReady;
	private int bytesSent = 0;

	private ipi51ap connectWaiter;
	private bool writeReady = true;
	private bool connected = false;

	private AsyncCallback remoteResolvedCallback;
	private AsyncCallback localResolvedCallback;
	private AsyncCallback connectCallback;
	private AsyncCallback receiveCallback;
	private AsyncCallback sendCallback;

	internal StreamConnection(System.Net.Sockets.Socket existingSocket,Object owner):base(owner)
	{
		initialSocket=existingSocket;
		// One byte more than the line length, because the circular buffer always leaves one slot
		// empty to tell full from empty.
		buffer=new byte[maxLineLength + 1];
		remoteResolvedCallback=new AsyncCallback(OnRemoteHostResolved);
		localResolvedCallback=new AsyncCallback(OnLocalHostResolved);
		connectCallback=new AsyncCallback(OnConnected);
		receiveCallback=new AsyncCallback(OnReceived);
		sendCallback=new AsyncCallback(OnSendReady);
	} // StreamConnection

	internal bool IsClosed()
	{
	  bool ret = socket == null;
	  return ret;
	} // IsClosed

	internal void SetSocket(Object value)
	{
		if (value is System.Net.Sockets.Socket)
		{
			socket = new ipi51y((System.Net.Sockets.Socket)value);
		}
		else if (value is ipi51y)
		{
			socket = (ipi51y)value;
		}
	} // SetSocket

	internal void SetSocket(ipi51y value)
	{
	  socket = value;
	} // SetSocket

	internal Object GetSocketHandle()
	{
	  System.Object ret = socket.pe;
	  return ret;
	} // GetSocketHandle

	internal ipi51y GetSocket()
	{
	  ipi51y ret = socket;
	  return ret;
	} // GetSocket

	public nsoftware.core.j2cs.ipi51f GetRemoteHost()
	{
		nsoftware.core.j2cs.ipi51f ret;
		lock (ip)
		{
			if (socket != null && socket.b())
			{
				try
				{
                    ret = nsoftware.core.j2cs.ipi51f.a(((System.Net.IPEndPoint)socket.e()).Address.ToString());
					return ret;
				}
				catch (Exception ex)
				{
					throw new ipi51aa(ex);
				}
			}
			ret = nsoftware.core.j2cs.ipi51f.a(remoteHost);
		}
		return ret;
	} // GetRemoteHost

	internal void SetRemoteHost(String host)
	{
		lock(ip)
		{
			if (socket == null)
			{
				// A fresh token makes any older resolve still in progress get ignored by
				// OnRemoteHostResolved.
				remoteResolveToken = new Object();
				remoteAddress = null;
				remoteHost = host!=null?host:"";

				if (remoteHost.Length == 0)
					return;

				// if it's already an IP address, don't attempt to resolve it
				try
				{
					remoteAddress = System.Net.IPAddress.Parse(remoteHost);
					return;
				}
				catch (FormatException)
				{}

				// b carries a resolve error back to this waiting thread. It is cleared first so an
				// old error does not stop the wait.
				b=null;
				System.Net.Dns.BeginResolve(remoteHost,remoteResolvedCallback,remoteResolveToken);

				// With ir set, the wait uses d with a start time in milliseconds. Otherwise it
				// polls m every 100 until the address or an error arrives.
				if (ir > 0)
				{
					long t=(DateTime.Now.Ticks/10000);
					while (remoteAddress == null && b == null)
						d(t);
				}
				else
				{
					while (remoteAddress == null && b == null)
						m(100);
				}
			}
			else
			{
				throw new ipi51aa(101);
			}
		}
	} // SetRemoteHost

	internal void OnRemoteHostResolved(IAsyncResult result)
	{
		lock(ip)
		{
			// Skips callbacks that belong to an older or abandoned resolve.
			if (result.AsyncState != remoteResolveToken)
				return;

			// Only the first address is used; an empty list throws and is stored in b as the
			// error.
			try {remoteAddress = System.Net.Dns.EndResolve(result).AddressList[0];}
			catch(Exception e) {b = new ipi51aa(e);}

			// Wakes the thread waiting in SetRemoteHost or SetLocalHost.
			nsoftware.core.j2cs.ipi51w.a(ip);

			remoteResolveToken = null;
		}
	} // OnRemoteHostResolved

	internal int GetRemotePort()
	{
		int ret;
		lock(ip)
		{
			if (socket != null && socket.b())
			{
				try
				{
                    ret = ((System.Net.IPEndPoint)socket.e()).Port;
					return ret;
				}
				catch (Exception ex)
				{
					throw new ipi51aa(ex);
				}
			}
			ret = remotePort;
		}
		return ret;
	} // GetRemotePort

	internal void SetRemotePort(int port)
	{
		lock(ip)
		{
			if (socket == null)
			{
				remotePort = port;
			}
			else
			{
				throw new ipi51aa(100);
			}
		}
	} // SetRemotePort

	internal String GetLocalHost()
	{
		String ret;
		lock(ip)
		{
			if (socket != null && socket.b())
			{
				try
				{
                    ret = ((System.Net.IPEndPoint)socket.d()).Address.ToString();
					return ret;
				}
				catch (Exception ex)
				{
					throw new ipi51aa(ex);
				}
			}

			if (localHost.Length > 0)
			{
				ret = localHost;
				return ret;
			}

            ret = System.Net.Dns.GetHostName();
		}
		return ret;
	} // GetLocalHost

	internal void SetLocalHost(String host)
	{
		lock(ip)
		{
			if (socket == null)
			{
				localAddress = null;
				// A fresh token makes an older local resolve get ignored when its callback runs.
				localResolveToken = new Object();
				localHost = host!=null?host:"";

				if (localHost.Length == 0)
					return;

				// if it's already an IP address, don't attempt to resolve it
				try
				{
					localAddress = System.Net.IPAddress.Parse(localHost);
					return;
				}
				catch (FormatException)
				{}

				b=null;
				System.Net.Dns.BeginResolve(localHost,localResolvedCallback,localResolveToken);

				if (ir > 0)
				{
					long t=(DateTime.Now.Ticks/10000);
					while (localAddress == null && b == null)
						d(t);
				}
				else
				{
					while (localAddress == null && b == null)
						m(100);
				}
			}
			else
			{
				throw new ipi51aa(1119);
			}
		}
	} // SetLocalHost

	internal void OnLocalHostResolved(IAsyncResult result)
	{
		lock(ip)
		{
			// Skips callbacks that belong to an older or abandoned local resolve.
			if (result.AsyncState != localResolveToken)
				return;

			try {localAddress = System.Net.Dns.EndResolve(result).AddressList[0];}
			catch(Exception e) {b = new ipi51aa(e);}

			nsoftware.core.j2cs.ipi51w.a(ip);

			localResolveToken = null;
		}
	} // OnLocalHostResolved

	internal int GetLocalPort()
	{
		int ret;
		lock(ip)
		{
			if (socket != null && socket.b())
			{
				try
				{
                    ret = ((System.Net.IPEndPoint)socket.d()).Port;
					return ret;
				}
				catch (Exception ex)
				{
					throw new ipi51aa(ex);
				}
			}
			ret = localPort;
		}
		return ret;
	} // GetLocalPort

	internal void SetLocalPort(int port)
	{
		lock(ip)
		{
			if (socket == null)
			{
				localPort = port;
			}
			else
			{
				throw new ipi51aa(106);
			}
		}
	} // SetLocalPort

	protected internal void SetMaxLineLength(int length)
	{
		lock(ip)
		{
			maxLineLength = length;
			// A new limit may let data already buffered be delivered as a chunk.
			ProcessData();
		}
	} // SetMaxLineLength
	
	protected internal int GetMaxLineLength()
	{
		int ret;
		lock(ip)
		{
			ret = maxLineLength;
		}
		return ret;
	} // GetMaxLineLength

	protected internal void SetReceiveBufferSize(int size)
	{
		lock(ip)
		{
			if (socket != null && socket.b())
			{
				try
				{
                    // Errors are ignored; the stored value is still updated and applied again
                    // after the next connect.
                    socket.a(System.Net.Sockets.SocketOptionLevel.Socket,System.Net.Sockets.SocketOptionName.ReceiveBuffer,size);
				}
				catch{}
			}
			receiveBufferSize = size;
		}
	} // SetReceiveBufferSize

	protected internal int GetReceiveBufferSize()
	{
		int ret;
		lock(ip)
		{
			ret = receiveBufferSize;
		}
		return ret;
	} // GetReceiveBufferSize
	
	protected internal void SetSendBufferSize(int size)
	{
		lock(ip)
		{
			if (socket != null && socket.b())
			{
				try
				{
                    socket.a(System.Net.Sockets.SocketOptionLevel.Socket,System.Net.Sockets.SocketOptionName.SendBuffer,size);
				}
				catch{}
			}
			sendBufferSize = size;
		}
	} // SetSendBufferSize

	protected internal int GetSendBufferSize()
	{
		int ret;
		lock(ip)
		{
			ret = sendBufferSize;
		}
		return ret;
	} // GetSendBufferSize

	protected internal void SetEol(byte[] value)
	{
		lock(ip)
		{
			eol = value;
			// Data already buffered is scanned again with the new terminator.
			ProcessData();
		}
	} // SetEol

	protected internal byte[] GetEol()
	{
		byte[] ret;
		lock(ip)
		{
			ret = eol;
		}
		return ret;
	} // GetEol

	internal void SetLinger(bool value)
	{
		lock(ip)
		{
			if (socket != null && socket.b())
			{
				try
				{
                    // Linger stays enabled in both cases; false only sets the timeout to 0.
                    socket.a(System.Net.Sockets.SocketOptionLevel.Socket,System.Net.Sockets.SocketOptionName.Linger,new System.Net.Sockets.LingerOption(true,value?100:0));
				}
				catch{}
			}
			linger = value; 
		}
	} // SetLinger

	internal bool GetLinger()
	{
	  bool ret = linger;
	  return ret;
	} // GetLinger

	internal void SetKeepAlive(bool value)
	{
		lock(ip)
		{
			if (socket != null && socket.b())
			{
				try
				{
                    socket.a(System.Net.Sockets.SocketOptionLevel.Socket,System.Net.Sockets.SocketOptionName.KeepAlive,value?1:0);
				}
				catch{}
			}
			keepAlive = value; 
		}
	} // SetKeepAlive
	
	internal bool GetKeepAlive()
	{
		bool ret;
		lock(ip)
		{
			ret = keepAlive;
		}
		return ret;
	} // GetKeepAlive

	internal bool GetAcceptData()
	{
		bool ret;
		lock(ip)
		{
			ret = acceptData;
		}
		return ret;
	} // GetAcceptData
	
	internal void SetAcceptData(bool value)
	{
		lock(ip)
		{
			acceptData = value;
			// Resumes delivery of data that was held while acceptData was false.
			if (value)
				ProcessData();
		}
	} // SetAcceptData

	internal bool IsConnected()
	{
		bool ret;
		lock(ip)
		{
			ret = socket != null && connected;
		}
		return ret;
	} // IsConnected

	internal bool IsDisconnected()
	{
	  bool ret = !IsConnected();
	  return ret;
	} // IsDisconnected

	internal void SetConnected(bool value)
	{
		lock(ip)
		{
			long start;

			if (value && socket != null)
			{
				// A socket that already exists cannot be connected again; the error code depends
				// on whether it is connected.
				throw new ipi51aa(socket.b()?104:1105);
			}

			// A start of 0 selects event mode; any other value makes SetConnected wait for the
			// connection.
			start = ir==0?0:(DateTime.Now.Ticks/10000);
			SetConnected(value,start);
		}
	} // SetConnected

	internal void SetConnected(bool value,long start)
	{
		if (value)
		{
			mode=start!=0?BlockingMode:EventMode;
			try
			{
				Connect();
				if (mode == BlockingMode)
				{
					while (!IsConnected())
						d(start);
				}
			}
			catch (ipi51aa e)
			{
				// Drops the half-open socket so IsClosed reports true before the error is passed
				// on.
				CloseSocket();
				throw e;
			}
		}
		else
		{
			if (socket != null)
			{
				CloseSocket();
				FireDisconnected((ipi51aa)null);
			}
		}
	} // SetConnected

	internal void Connect()
	{
		b = null;
		// Resets the ring buffer and any old error before a new connection attempt.
		bufferStart = scanIndex = bufferEnd = 0;
		connected = false;

        // Uses the socket passed to the constructor if there is one; otherwise creates a new TCP
        // stream socket.
        socket = (object)initialSocket is ipi51y?(ipi51y)(object)initialSocket:new ipi51y(initialSocket==null?new System.Net.Sockets.Socket(System.Net.Sockets.AddressFamily.Unspecified,System.Net.Sockets.SocketType.Stream,System.Net.Sockets.ProtocolType.Tcp):initialSocket);

		// An existing socket that is already connected gets a waiter thread in place of a connect
		// call.
		if (socket.b())
		{
			connectWaiter=new ipi51ap(socket,connectCallback);
			System.Threading.Thread t = new System.Threading.Thread(new
				ThreadStart(connectWaiter.a));
			t.IsBackground = true;
			t.Start();
		}
		else
		{
			if (remoteAddress == null)
			{
				throw new ipi51aa(102);
			}
			else
			{
				try
				{
					// bind to the local address, or to the local port alone if only that is set
					if(localAddress != null)
                        socket.a(new System.Net.IPEndPoint(localAddress,localPort));
					else if(localPort != 0)
                        socket.a(new System.Net.IPEndPoint(System.Net.IPAddress.Any,localPort));

                    System.Net.EndPoint ep = new System.Net.IPEndPoint(remoteAddress,remotePort);
					socket.a(ep,connectCallback,socket);
				}
				catch (Exception e)
				{
					socket = null;
					throw new ipi51aa(e);
				}
			}
		}
	} // Connect

	internal void OnConnected(IAsyncResult result)
	{
		lock(ip)
		{
			// Ignores completions from a socket that was closed or replaced since then.
			if (result.AsyncState != socket)
				return;

			if (! result.CompletedSynchronously)
            {
				try
				{
					socket.b(result);
				}
				catch (Exception e)
				{
					ReportConnectFailure(new ipi51aa(e));
					socket = null;
					return;
				}
			}

            // Options are applied and reading starts only when the connection really succeeded.
            connected = socket.b();
			if (socket.b())
			{
				receiveReady=true;

				ApplySocketOptions();

				ProcessData();
			}
			else
			{
				ReportConnectFailure(new ipi51aa(700));
			}
		}
	} // OnConnected

	// advances the scan position and determines if enough data remains
	// beyond it to hold the newline
	internal bool AdvanceScan(int step)
	{
		scanIndex=Wrap(scanIndex,step);
		// True while the bytes from scanIndex to bufferEnd could still hold a whole terminator.
		return Wrap(bufferEnd,-scanIndex)>=eol.Length;
	} // AdvanceScan

	// copies the given number of bytes from the buffer, starting at the 'first' index
	internal void CopyFromBuffer(byte[] target,int count)
	{
		if (bufferEnd > bufferStart)
			System.Array.Copy(buffer,bufferStart,target,0,count);
		else if (bufferStart+count <= buffer.Length)
			System.Array.Copy(buffer,bufferStart,target,0,count);
		else
		{
			System.Array.Copy(buffer,bufferStart,target,0,(buffer.Length-bufferStart));
			// Example: length 10, bufferStart 8, count 5 copies 2 bytes from the tail, then 3 from
			// index 0.
			int i=count-(buffer.Length-bufferStart);
			System.Array.Copy(buffer,0,target,(buffer.Length-bufferStart),i);
		}
	} // CopyFromBuffer

	/// <summary>
	/// Steps an index around the ring by at most one buffer length in either direction.
	/// </summary>
	internal int Wrap(int index, int offset)
	{
		int ret;
		int i=index+offset;
		if (i < 0)
			i+=buffer.Length;
		else if (i>=buffer.Length)
			i-=buffer.Length;
		ret=i;
		return ret;
	} // Wrap

	// scans the buffer looking for the 'newline' to signal a line has been completed
	internal byte[] ReadLine()
	{
		byte[] ret;
		int i,j,k,l;

		// With no terminator, lines are not split and ReadChunk delivers the data.
		if (eol.Length == 0)
			return null;

		// step 1: look for newline
		for (i = 0; AdvanceScan(i); i = 1)
		{
			j=scanIndex;
			
			// step 2: if newline is found, check the rest of the newline buffer
			for (k = 0; k < eol.Length; ++k)
			{
				if (buffer[j] != eol[k])
					break;
				j=Wrap(j,1);										                                                        
			}						
	
			// step 3: if we've searched the entire newline string, return the received data
			if (k == eol.Length)
			{
				// Line length without the terminator. Example: bufferStart 0, terminator of 2
				// ending at j=7 gives 5 bytes.
				l=Wrap(j,-bufferStart)-eol.Length;
				byte[] line = new byte[l];
				CopyFromBuffer(line, l);
				scanIndex=j;
				ret = line;
				return ret;
			}
		}

		ret = null;
		return ret;
	} // ReadLine

	internal byte[] ReadChunk()
	{
	   byte[] ret;
	   // A full maxLineLength without a terminator is delivered as a partial line.
	   if (Wrap(bufferEnd,-bufferStart)>=maxLineLength)
	   {
		  byte[] chunk=new byte[maxLineLength];
		  CopyFromBuffer(chunk,maxLineLength);
		  scanIndex=Wrap(bufferStart,maxLineLength);
		  ret=chunk;
	   }
	   else if (eol.Length == 0 && bufferStart != bufferEnd)
	   {
		  int i=Wrap(bufferEnd, -bufferStart);
		  byte[] chunk=new byte[i];
		  CopyFromBuffer(chunk,i);
		  scanIndex=bufferEnd;
		  ret=chunk;
	   }
	   else
	   {
		  ret=null;
	   }
	   return ret;
	} // ReadChunk

	internal void ProcessData()
	{
		if (!connected)
			return;

	    Object current = socket;

		// Only thread it may deliver data; any other thread just wakes it.
		if (it != null && System.Threading.Thread.CurrentThread != it)
		{
			nsoftware.core.j2cs.ipi51w.a(ip);
			return;
		}

		// to be event-driven, an OnReadEvent must occur to signal the arrival of data. If a newline
		// character is set, the socket should wait until data arrives that contains that newline. If
		// the OnReadEvent fires, but a newline was not found, the read should wait for more data.
		while (current==socket && acceptData)
		{
			// return each complete line found in the buffer
			byte[] data = ReadLine();

			if (data!=null)
			{
				bufferStart=scanIndex;
				FireDataIn(data,true);
			}
			else
			{
				// otherwise deliver up to the maximum line length, or everything when no newline is set
				data = ReadChunk();
				if(data!=null)
				{
					bufferStart=scanIndex;
					FireDataIn(data,false);
				}
				else
				{
					if (IsConnected())
						BeginReceive();
					return;
				}
			}
		}
	} // ProcessData

	// given the start and end position of the buffer, return the space available.
	// if the buffer wraps around, return only the space available going forward.
	internal int FreeSpace()
	{
	   int ret;
	   if (bufferEnd >= bufferStart)
	   {
		  ret=buffer.Length-bufferEnd;
		  // When bufferStart is 0, the last slot is left empty so that a full buffer is not taken
		  // for an empty one.
		  if (bufferStart == 0)
			 ret--;
	   }
	   else
	   {
		  ret=bufferStart-bufferEnd-1;
	   }
	   return ret;
	} // FreeSpace

	internal void BeginReceive()
	{
		// Ensures only one read is pending at a time.
		if (! receiveReady)
			return;
		receiveReady=false;

		// ensure that the buffer is big enough to contain one more byte than the
		// desired recieve size. this is necessary to accomodate the response as
		// it receives the maximum amount of data
		if (buffer.Length < maxLineLength + 1)
		{
			byte[] grown=new byte[maxLineLength + 1];
			
			// if there is no wrap around, just copy the entire buffer
			if (bufferStart<=bufferEnd)
				System.Array.Copy(buffer,bufferStart,grown,bufferStart,bufferEnd-bufferStart);
			else
			{
				int i=buffer.Length-bufferStart;
				System.Array.Copy(buffer,bufferStart,grown,0,i);
				System.Array.Copy(buffer,0,grown,i,bufferEnd);
				bufferStart=0;
				scanIndex=0;
				bufferEnd+=i;
			}

			buffer=grown;
		}

		try
		{
			// Reads only into contiguous free space; a wrapped remainder is filled by later reads.
			socket.a(buffer,bufferEnd,FreeSpace(),System.Net.Sockets.SocketFlags.None,receiveCallback,socket);
		}
		catch (Exception e)
		{
			FireError(new ipi51aa(e));
			try{SetConnected(false,0);}catch{}
		}
	} // BeginReceive

	internal void OnReceived(IAsyncResult result)
	{
		lock(ip)
		{
			if (result.AsyncState != socket)
				return;

			// The first completed read stops the waiter thread started in Connect.
			if(connectWaiter != null){
				connectWaiter.c = true;
				connectWaiter = null;
			}

			// last recv call OK?
			int received=0;
			ipi51aa error=null;
			try
			{
				received = socket.a(result);
			}
			catch (Exception e)
			{
				error = new ipi51aa(e);
			}

			if (received > 0)
			{
				// reposition the end of the buffer where data was recieved
				bufferEnd=Wrap(bufferEnd,received);
				receiveReady=true;
				ProcessData();
			}
			else
			{
				// no data arrived.. the socket was probably closed
				SetEol(ipi51h.j);
                if(result.AsyncState == socket) {
    				CloseSocket();
    				FireDisconnected(error);
                }
			}
		}
	} // OnReceived

	private void CloseSocket()
	{
		// shutdown the connection if linger is on
		try
		{ 
			// Without linger the socket is closed without a shutdown first.
			if (linger)
			{
				socket.a(System.Net.Sockets.SocketShutdown.Both);
			}
		}
		catch (Exception e)
		{
			FireError(new ipi51aa(e));
		}
		
		// close the socket
		try
		{
			socket.f();
		}
		catch (Exception e)
		{
			FireError(new ipi51aa(e));
		}

		socket=null;
	} // CloseSocket

	// returns the number of bytes actually transmitted
	internal int GetBytesSent()
	{
	  int ret=bytesSent;
	  return ret;
	} // GetBytesSent

	internal void Send(byte[] data)
	{
		Send(data,0,data.Length,0,0);
	} // Send

	internal void Send(byte[] data,long timeout,int flags)
	{
		Send(data,0,data.Length,timeout,flags);
	} // Send

	internal void SendNonBlocking(byte[] data,int offset,int length,long timeout,int flags)
	{
		mode=EventMode;
		try
		{
			bytesSent = socket.a(data,offset,length,System.Net.Sockets.SocketFlags.None);
		}
		catch (Exception e)
		{
			// Error 10035 means the socket would block; it is handled as a partial write.
			if (!(e is System.Net.Sockets.SocketException && ((System.Net.Sockets.SocketException)e).ErrorCode==10035))
				throw new ipi51aa(e);
		}

		// if a partial write occurred, setup an asynchronous notification for when the socket can send again
		if (bytesSent != length)
		{
			writeReady=false;
			try
			{
				// A zero-length async send is used to get a callback when the socket can be
				// written again.
				socket.b(ipi51h.j,0,0,System.Net.Sockets.SocketFlags.None,sendCallback,socket);
			}
			catch (Exception e)
			{
				throw new ipi51aa(e);
			}

			// Code 135 tells the caller that not all data went out and ReadyToSend will follow.
			throw new ipi51aa(135);
		}
	} // SendNonBlocking

	internal void SendBlocking(byte[] data,int offset,int length,long timeout,int flags)
	{
		mode=BlockingMode;

		int position=offset;
		int remaining=length;

		int sent=0;

		try
		{
			// send as much data as possible until an error occurs or there is no more data left to transmit
			while (true)
			{
				try
				{
					sent=socket.a(data,position,remaining,System.Net.Sockets.SocketFlags.None);
					position+=sent;
					remaining-=sent;
				}
				catch (Exception ex)
				{
					if (!(ex is System.Net.Sockets.SocketException && ((System.Net.Sockets.SocketException)ex).ErrorCode==10035))
						throw new ipi51aa(ex);
				}

				// if all bytes were sent, exit the loop
				if (remaining==0)
					return;

				// setup an asynchronous notification for when the socket can send again
				writeReady=false;

				try
				{
					socket.b(ipi51h.j,0,0,System.Net.Sockets.SocketFlags.None,sendCallback,socket);
				}
				catch (Exception e)
				{
					throw new ipi51aa(e);
				}

				while (! writeReady)
				{
					// OnSendReady wakes this loop; the socket is checked afterwards because it may
					// have closed in the meantime.
					d(timeout);
				}

				// note: socket may be closed
				if (socket==null)
				{
					throw new ipi51aa(1117);
				}
			}
		}
		finally
		{
			// record how many bytes were written
			bytesSent=position-offset;

			// reset the mode to its default value
			mode=EventMode;
		}
	} // SendBlocking

	internal void Send(byte[] data,int offset,int length,long timeout,int flags)
	{
		byte[] sent;

		lock(ip)
		{
			if (socket == null)
			{
				throw new ipi51aa(1117);
			}

			bytesSent=0;
			// While an earlier partial write is still waiting, nothing is sent and bytesSent stays
			// 0.
			if (!writeReady)
				return;

			try
			{
				// we want to preserve bytesSent in the finally clause, so we can't return early from the try block
				if (timeout==0)
					SendNonBlocking(data,offset,length,timeout,flags);
				else
					SendBlocking(data,offset,length,timeout,flags);
			}
			catch (ipi51aa e)
			{
				// A partial write (135) keeps the connection; other errors close it.
				if (e.d() != 135 && socket != null && socket.b())
					CloseSocket();

				throw e;
			}
			finally
			{
				// report the bytes that were written
				if (flags != 1)
				{
					if (bytesSent < data.Length)
					{
						sent=new byte[bytesSent];
						System.Array.Copy(data,offset,sent,0,bytesSent);
					}
					else
					{
						sent=data;
					}
					FireDataSent(bytesSent,sent);
				}
			}
		}
	} // Send

	internal void OnSendReady(IAsyncResult result)
	{
		if (result.AsyncState != socket)
			return;

		try
		{
			socket.c(result);
		}
		catch {}

		// wait until the socket can be written to
		try
		{
			// Polls in 10 ms steps (10000 microseconds) outside the lock until the socket can be
			// written.
			while (!socket.a(10000,System.Net.Sockets.SelectMode.SelectWrite))
			{}
		}
		catch {}

		lock (ip)
		{
			if (result.AsyncState != socket)
				return;

			writeReady=true;
			if (mode==BlockingMode)
			{
				nsoftware.core.j2cs.ipi51w.a(ip);
			}
			else
			{
				FireReadyToSend();
			}
		}
	} // OnSendReady

	// apply the stored options to the connected socket
	internal void ApplySocketOptions()
	{
        // Switches the socket to non-blocking mode, so sends return partial counts or 10035.
        socket.a(false);

		// keepalive
		try{socket.a(System.Net.Sockets.SocketOptionLevel.Socket,System.Net.Sockets.SocketOptionName.KeepAlive,keepAlive?1:0);}
		catch 
		{
			// If an option cannot be set, the stored value is read back so getters report what the
			// socket really uses.
			try{keepAlive=(bool)(socket.a(System.Net.Sockets.SocketOptionLevel.Socket,System.Net.Sockets.SocketOptionName.KeepAlive));}	
			catch{}
		}

		// receive buffer size
		try{socket.a(System.Net.Sockets.SocketOptionLevel.Socket,System.Net.Sockets.SocketOptionName.ReceiveBuffer,receiveBufferSize);}
		catch
		{
			try{receiveBufferSize=(int)(socket.a(System.Net.Sockets.SocketOptionLevel.Socket,System.Net.Sockets.SocketOptionName.ReceiveBuffer));}	
			catch{}
		}
			
		// send buffer size
		try{socket.a(System.Net.Sockets.SocketOptionLevel.Socket,System.Net.Sockets.SocketOptionName.SendBuffer,sendBufferSize);}
		catch
		{
			try{sendBufferSize=(int)(socket.a(System.Net.Sockets.SocketOptionLevel.Socket,System.Net.Sockets.SocketOptionName.SendBuffer));}	
			catch{}
		}

		// linger
		try{socket.a(System.Net.Sockets.SocketOptionLevel.Socket,System.Net.Sockets.SocketOptionName.Linger,new System.Net.Sockets.LingerOption(true,linger?100:0));}
		catch
		{
			try{linger=(bool)(socket.a(System.Net.Sockets.SocketOptionLevel.Socket,System.Net.Sockets.SocketOptionName.Linger));}	
			catch{}
		}

		// Wakes a SetConnected that is waiting in blocking mode.
		if (mode==BlockingMode)
			nsoftware.core.j2cs.ipi51w.a(ip);

		FireConnected((ipi51aa)null);

		// signal that the connection is ready to send
		if (socket != null)
			FireReadyToSend();
	} // ApplySocketOptions

	internal void ReportConnectFailure(ipi51aa error)
	{
		// Keeps only the first error so the waiting connect reports it.
		if (mode==BlockingMode && b==null)
			b=error;

		FireConnected(error);
		nsoftware.core.j2cs.ipi51w.a(ip);
	} // ReportConnectFailure

	/*************************************************************************
	 ** Event methods
	 *************************************************************************/
    public virtual void FireNotification(int code){}
    public virtual void FireConnected(ipi51aa error) { }
    public virtual void FireDisconnected(ipi51aa error) { }
    public virtual void FireDataIn(byte[] data, bool endOfLine) { }
    public virtual void FireError(ipi51aa error) { }
    public virtual void FireReadyToSend() { }
    public virtual void FireDataSent(int count, byte[] data) { }

} // class StreamConnection

} // namespace nsoftware.core
