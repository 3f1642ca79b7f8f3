/*
 * Routes the connection's connect, disconnect, data-in, error, ready-to-send and data-sent events
 * to an owner object. Each override forwards its arguments unchanged to one owner method. The
 * constructor passes the socket and lock object on to the base connection.
 */
using nsoftware.core.j2cs;
using System;

namespace nsoftware.core
{
internal class OwnedStreamConnection:StreamConnection
{
	/// <summary>
	/// Set once in the constructor; each forwarded event goes to this object.
	/// </summary>
	private ipi51as owner;

	public OwnedStreamConnection(ipi51as connectionOwner,System.Net.Sockets.Socket existingSocket,Object lockOwner):base(existingSocket,lockOwner)
	{
		owner = connectionOwner;
	} // OwnedStreamConnection

	public override void FireConnected(ipi51aa error)
	{
		owner.e(error);
	} // FireConnected

	public override void FireDisconnected(ipi51aa error)
	{
		owner.f(error);
	} // FireDisconnected

	public override void FireDataIn(byte[] data,bool endOfLine)
	{
		owner.e(data,endOfLine);
	} // FireDataIn

	public override void FireError(ipi51aa error)
	{
		owner.d(error);
	} // FireError

	public override void FireReadyToSend()
	{
		owner.au();
	} // FireReadyToSend

	public override void FireDataSent(int count,byte[] data)
	{
		owner.a(count,data);
	} // FireDataSent

} // class OwnedStreamConnection

} // namespace nsoftware.core
