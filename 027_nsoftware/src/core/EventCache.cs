/*
 * Holds at most one pending socket event so that a single thread can fire it later. Each Cache
 * method overwrites the pending code and the fields that event uses, so a second cache call before
 * Fire replaces the first. Fire hands a cached error or port-unreachable value to the owner and
 * then resets the pending code. IsEmpty reports whether anything is still waiting.
 */
using System;
using nsoftware.core.j2cs;

namespace nsoftware.core
{
/*
**  Caches events when using a single thread to fire events
*/
internal class EventCache
{
	private const int NoEvent = 0;
	private const int BadAddressEvent = 2;
	private const int PacketInEvent = 3;
	private const int ErrorEvent = 4;
	private const int PortUnreachableEvent = 5;

	private ipi51as owner;
	/// <summary>
	/// Holds one of the event constants above; NoEvent (0), which is also the field's default,
	/// means nothing is waiting.
	/// </summary>
	private int pending;
	private ipi51aa error;
	private Object packet;
	private nsoftware.core.j2cs.ipi51f packetSource;
	private nsoftware.core.j2cs.ipi51f packetTarget;
	private nsoftware.core.j2cs.ipi51f address;
	private bool[] packetFlags;

	internal void CacheError(ipi51aa value)
	{
		pending=ErrorEvent;
		error=value;
	}

	internal void CachePortUnreachable(ipi51aa value)
	{
		pending=PortUnreachableEvent;
		error=value;
	}

	internal void CachePacketIn(Object data,nsoftware.core.j2cs.ipi51f source,nsoftware.core.j2cs.ipi51f target,nsoftware.core.j2cs.ipi51f addressValue,bool[] flags)
	{
		pending=PacketInEvent;
		packet=data;
		packetSource=source;
		packetTarget=target;
		address=addressValue;
		packetFlags=flags;
	} // CachePacketIn

	internal void CacheBadAddress(nsoftware.core.j2cs.ipi51f addressValue)
	{
		pending=BadAddressEvent;
		address=addressValue;
	} // CacheBadAddress

	internal void Fire()
	{
		switch (pending)
		{
		case ErrorEvent:
			owner.a(error);
			break;

		case PortUnreachableEvent:
			owner.b(error);
			break;
		}
		pending=NoEvent;
	} // Fire

	internal bool IsEmpty()
	{
		bool ret = pending==NoEvent;
		return ret;
	} // IsEmpty

} // class EventCache

} // namespace nsoftware.core
