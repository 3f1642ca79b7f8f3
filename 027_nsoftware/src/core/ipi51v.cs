/*
 * Acts as a client for the SMPP short-message protocol on top of the connection handling in
 * ipi51as. It keeps bind credentials, addressing and message options, builds each request body
 * with ipi51am, and frames it with a 16-byte header in b(int, byte[]). That method blocks under
 * the ip lock until a(byte[], bool) has reassembled a reply carrying the same sequence number. The
 * send methods bind through h() when no session is up and close it again through k(), so a single
 * call can open and end a whole session. When the owner is an ipi51ax, it receives connect and
 * disconnect results and each framed request and assembled reply.
 */
namespace nsoftware.core {
    using System;
    using nsoftware.core.j2cs;

    internal class ipi51v : ipi51as {
        /// <summary>
        /// Each packet starts with four 4-byte fields: total length, command id, status and
        /// sequence. b(int, byte[]) writes them at offsets 0, 4, 8 and 12, and a(byte[], bool)
        /// reads them back from the same offsets.
        /// </summary>
        const int HeaderLength = 16;
        /// <summary>
        /// d(ipi51f) uses this command id when there is more than one recipient or the only
        /// recipient has a nonzero type. Only for this id does it read a list of failed
        /// destinations from the reply.
        /// </summary>
        const int SubmitMultiCommand = 33;
        /// <summary>
        /// Sent as the first string of the bind body. e(ipi51f) refuses to change it while u() is
        /// true, but a(ipi51f, ipi51f) assigns it directly.
        /// </summary>
        private ipi51f systemId = ipi51f.a("");
        private ipi51f password = ipi51f.a("");
        private int interfaceVersion = 0;
        private bool bound = false;
        /// <summary>
        /// Index into serviceTypes. e(int) keeps it within the table, so the lookups in the submit,
        /// data and cancel bodies stay in range.
        /// </summary>
        private int serviceTypeIndex = 0;
        /// <summary>
        /// The submit, data and cancel bodies each begin with the entry chosen by serviceTypeIndex.
        /// </summary>
        private static ipi51f[] serviceTypes = {
            ipi51f.a("CMT"),
            ipi51f.a("WAP"),
            ipi51f.a("USSD")
        };
        /// <summary>
        /// Written into the bind body after the password. j(ipi51f) limits it to 12 bytes as
        /// measured by d().
        /// </summary>
        private ipi51f systemType = ipi51f.a("");
        /// <summary>
        /// addressTon and addressNpi are each written as a single byte, just before the an()
        /// string, in every body that carries the source address.
        /// </summary>
        private int addressTon = 0;
        private int addressNpi = 0;
        private int recipientCount = 0;
        /// <summary>
        /// Both arrays have 255 slots, matching the upper bound that j(int) and a(int, ipi51f)
        /// enforce on recipientCount. Slots at or above the count are refused by the indexed
        /// accessors.
        /// </summary>
        private ipi51f[] recipients = new ipi51f[255];
        private int[] recipientTypes = new int[255];
        /// <summary>
        /// Becomes the low two bits of the value built by EsmClass().
        /// </summary>
        private int messageMode = 0;
        /// <summary>
        /// Indexes messageTypeFlags in EsmClass(). c(int) keeps it between 0 and 2.
        /// </summary>
        private int messageType = 0;
        private static int[] messageTypeFlags;
        private int esmFeatureBits = 0;
        private int esmNetworkBits = 0;
        /// <summary>
        /// Becomes the low two bits of RegisteredDelivery(). smeAcknowledgement and
        /// intermediateDisabled supply the higher bits.
        /// </summary>
        private int receiptMode = 0;
        private int smeAcknowledgement = 0;
        private bool intermediateDisabled = false;
        private ipi51f validityPeriod = ipi51f.a("");
        private ipi51f scheduleDeliveryTime = ipi51f.a("");
        /// <summary>
        /// Written as one byte in the body of d(ipi51f). k(int) limits it to 0 through 3.
        /// </summary>
        private int priority = 1;
        private int dataCoding = 0;
        /// <summary>
        /// Overwritten with the id read from each submit or data reply, and returned both by the
        /// sending method and by c().
        /// </summary>
        private ipi51f lastMessageId = ipi51f.a("");
        /// <summary>
        /// Holds the 16-byte header while a body is still outstanding, then the whole reassembled
        /// packet. b(int, byte[]) returns this array to its caller.
        /// </summary>
        private byte[] response = ipi51h.j;
        private int responseCommand = 0;
        private int responseStatus = 0;
        /// <summary>
        /// a(byte[], bool) sets this last, from the reply's sequence field. b(int, byte[]) keeps
        /// waiting until it equals sequence.
        /// </summary>
        private int responseSequence = 0;
        /// <summary>
        /// True while the next inbound chunk is a header, false while the body announced by that
        /// header is still expected.
        /// </summary>
        private bool awaitingHeader = true;
        /// <summary>
        /// Incremented before each send, so the first request carries 1, the second 2, and so on.
        /// It is also the value the reply must echo.
        /// </summary>
        private int sequence = 0;
        /// <summary>
        /// Scratch body builder. Each request method replaces it before writing fields, so nothing
        /// carries over between requests.
        /// </summary>
        private ipi51am pdu;
        /// <summary>
        /// Copied unchanged into the status field, offset 8, of every outgoing header.
        /// </summary>
        private static byte[] commandStatus;
        private ipi51ax listener;
        public ipi51v(object owner, object context) : base(owner, context) {
            // The base settings are applied inside the try. If any of them throws an ipi51aa, it
            // is caught and the rest of the block is skipped, but the listener below is still
            // picked up. The 2775 passed to i(int) is forwarded to o(int) and can be read back
            // through o().
            try {
                base.f(false);
                base.g(ipi51h.j);
                q(HeaderLength);
                l(10);
                base.f(true);
                a(ipi51f.a(""));
                i(2775);
            }
            catch (ipi51aa ) {
            }
            // Listener callbacks in a(ipi51aa), b(ipi51aa) and c(int, byte[]) are skipped when the
            // owner is not an ipi51ax.
            if (owner is ipi51ax) {
                listener = (ipi51ax)owner;
            }
        }

        /// <summary>
        /// Raises 661 when u() is true, so the system id can't be changed during a bound session.
        /// </summary>
        public void e(ipi51f value) {
            if (u()) {
                throw new ipi51ah(661);
            }
            systemId = value;
        }

        public ipi51f x() {
            ipi51f result = systemId;
            return result;
        }

        /// <summary>
        /// Raises 662 under the same bound check as the system id setter.
        /// </summary>
        public void g(ipi51f value) {
            if (u()) {
                throw new ipi51ah(662);
            }
            password = value;
        }

        public ipi51f t() {
            ipi51f result = password;
            return result;
        }

        public void a(ipi51f value) {
            aa(value);
        }

        public ipi51f n() {
            ipi51f result = a0();
            return result;
        }

        public void i(int value) {
            o(value);
        }

        public int o() {
            int result = aq();
            return result;
        }

        /// <summary>
        /// Raises 663 while bound and 665 for values outside 0 to 2. The value is later written as
        /// one byte of the bind body.
        /// </summary>
        public void d(int value) {
            if (u()) {
                throw new ipi51ah(663);
            }
            if (value < 0 || value > 2) {
                throw new ipi51ah(665);
            }
            interfaceVersion = value;
        }

        public int i() {
            int result = interfaceVersion;
            return result;
        }

        /// <summary>
        /// True only when base.u() reports true and h() has completed a bind. Because b(ipi51aa)
        /// and m() clear bound, this turns false after a disconnect or an unbind even if base.u()
        /// does not.
        /// </summary>
        public bool u() {
            bool result = base.u() && bound;
            return result;
        }

        /// <summary>
        /// Values 0 to 3 fit the two bits RegisteredDelivery() gives this field. For example, 2
        /// yields flags 2 | 16 = 18 with the other defaults.
        /// </summary>
        public void h(int value) {
            if (value < 0 || value > 3) {
                ipi51f description = ipi51f.a("MC receipt must be between 0 and " + 3);
                throw new ipi51ah(664, description);
            }
            receiptMode = value;
        }

        public int g() {
            int result = receiptMode;
            return result;
        }

        /// <summary>
        /// Stored without any length or format check and written verbatim as a string field by
        /// d(ipi51f).
        /// </summary>
        public void c(ipi51f value) {
            validityPeriod = value;
        }

        public ipi51f r() {
            ipi51f result = validityPeriod;
            return result;
        }

        /// <summary>
        /// Written verbatim just before the validity period in the body of d(ipi51f). Like the
        /// validity period, it is not used in the replace body.
        /// </summary>
        public void h(ipi51f value) {
            scheduleDeliveryTime = value;
        }

        public ipi51f s() {
            ipi51f result = scheduleDeliveryTime;
            return result;
        }

        /// <summary>
        /// Raises 664 outside 0 to 3.
        /// </summary>
        public void k(int value) {
            if (value < 0 || value > 3) {
                ipi51f description = ipi51f.a("Message Priority must be between 0 and " + 3);
                throw new ipi51ah(664, description);
            }
            priority = value;
        }

        public int q() {
            int result = priority;
            return result;
        }

        public ipi51f c() {
            ipi51f result = lastMessageId;
            return result;
        }

        public void e(int value) {
            // The upper bound is exclusive, so an index equal to the table length is refused.
            // Later indexing of serviceTypes relies on this value.
            if (value < 0 || value >= serviceTypes.Length) {
                ipi51f description = ipi51f.a("service type must be between 0 and " + (serviceTypes.Length - 1));
                throw new ipi51ah(664, description);
            }
            serviceTypeIndex = value;
        }

        public int e() {
            int result = serviceTypeIndex;
            return result;
        }

        /// <summary>
        /// The limit counts bytes as reported by d(), so a 13-byte value is rejected even when it
        /// is a short string.
        /// </summary>
        public void j(ipi51f value) {
            if (value.d() > 12) {
                ipi51f description = ipi51f.a("system type cannot be longer than 12 bytes");
                throw new ipi51ah(664, description);
            }
            systemType = value;
        }

        public ipi51f d() {
            ipi51f result = systemType;
            return result;
        }

        /// <summary>
        /// Only changes how many slots count as live. Slots filled earlier keep their addresses and
        /// types, so raising the count again exposes them.
        /// </summary>
        public void j(int value) {
            if (value < 0 || value > 255) {
                ipi51f description = ipi51f.a("recipient count must be between 0 and " + 255);
                throw new ipi51ah(664, description);
            }
            recipientCount = value;
        }

        public int l() {
            int result = recipientCount;
            return result;
        }

        /// <summary>
        /// Replaces an existing live slot. Use a(int, ipi51f) to add a recipient past the current
        /// count.
        /// </summary>
        public void b(int index, ipi51f address) {
            // The check accepts only the indices below recipientCount.
            if (index < 0 || index >= recipientCount) {
                throw new ipi51ah(666);
            }
            recipients[index] = address;
        }

        public ipi51f g(int index) {
            if (index < 0 || index >= recipientCount) {
                throw new ipi51ah(666);
            }
            ipi51f result = recipients[index];
            return result;
        }

        /// <summary>
        /// Only 0 and 1 are accepted. d(ipi51f) writes a type-0 entry as flag 1 plus two zero bytes
        /// and the address, and a type-1 entry as flag 2 plus the address alone.
        /// </summary>
        public void a(int index, int type) {
            if (index < 0 || index >= recipientCount) {
                throw new ipi51ah(666);
            }
            if (type != 0 && type != 1) {
                ipi51f description = ipi51f.a("recipient type can only be 0 or 1");
                throw new ipi51ah(664, description);
            }
            recipientTypes[index] = type;
        }

        public int b(int index) {
            if (index < 0 || index >= recipientCount) {
                throw new ipi51ah(666);
            }
            int result = recipientTypes[index];
            return result;
        }

        /// <summary>
        /// Resets the list to a single type-0 recipient. Higher slots keep their old contents but
        /// fall outside the count, and d(ipi51f) will pick command 4 for this setup.
        /// </summary>
        public void i(ipi51f address) {
            recipientCount = 1;
            recipients[0] = address;
            recipientTypes[0] = 0;
        }

        /// <summary>
        /// Reads slot 0 without checking recipientCount. With a count of 0, it returns whatever was
        /// last stored there.
        /// </summary>
        public ipi51f f() {
            ipi51f result = recipients[0];
            return result;
        }

        /// <summary>
        /// Raises 664 outside 0 to 3. The value fills the low two bits of EsmClass().
        /// </summary>
        public void f(int value) {
            if (value < 0 || value > 3) {
                ipi51f description = ipi51f.a("message mode must be between 0 and " + 3);
                throw new ipi51ah(664, description);
            }
            messageMode = value;
        }

        public int p() {
            int result = messageMode;
            return result;
        }

        /// <summary>
        /// The range 0 to 2 keeps the messageTypeFlags lookup in EsmClass() within those three
        /// indices.
        /// </summary>
        public void c(int value) {
            if (value < 0 || value > 2) {
                ipi51f description = ipi51f.a("message type must be between 0 and 2");
                throw new ipi51ah(664, description);
            }
            messageType = value;
        }

        public int v() {
            int result = messageType;
            return result;
        }

        /// <summary>
        /// Appends at index recipientCount and then increments it. With 254 recipients the 255th is
        /// accepted, and the next call raises 664. The type is stored without the 0-or-1 check;
        /// d(ipi51f) treats any nonzero type like type 1.
        /// </summary>
        public void a(int type, ipi51f address) {
            if (recipientCount < 255) {
                recipients[recipientCount] = address;
                recipientTypes[recipientCount] = type;
                recipientCount++;
            }
            else {
                ipi51f description = ipi51f.a("already at max recipient count");
                throw new ipi51ah(664, description);
            }
        }

        /// <summary>
        /// Sets both credentials without the bound check the individual setters apply, then binds
        /// at once through h().
        /// </summary>
        public void a(ipi51f user, ipi51f secret) {
            systemId = user;
            password = secret;
            h();
        }

        /// <summary>
        /// The start time is taken before the lock and reused by every d(start) call. The loop
        /// exits only once base.u() reports true.
        /// </summary>
        public void w() {
            long start = j2cs.ipi51v.a();
            lock (ip) {
                b(n(), o());
                while (!base.u()) {
                    d(start);
                }
            }
        }

        /// <summary>
        /// Binds: first connects through w() when base.u() is false, then sends command 2 with the
        /// credentials, the system type, three single bytes and the an() string.
        /// </summary>
        public void h() {
            lock (ip) {
                if (!base.u()) {
                    w();
                }
                pdu = new ipi51am();
                pdu.a(systemId);
                pdu.a(password);
                pdu.a(systemType);
                pdu.b(interfaceVersion, 1);
                pdu.b(addressTon, 1);
                pdu.b(addressNpi, 1);
                pdu.a(an());
                // The reply body is not used. Reaching the next line means b(int, byte[]) saw a
                // zero status, because any other status throws before bound is set.
                byte[] reply = b(2, pdu.d());
                // bound has to be set before the a(null) call below, because a(ipi51aa) reports
                // the null-error success only when bound is true.
                bound = true;
                a((ipi51aa)null);
            }
        }

        /// <summary>
        /// Sends command 6 with the ipi51am.e body. bound is cleared only if b(int, byte[])
        /// returns; a nonzero reply status throws and leaves it set.
        /// </summary>
        public void m() {
            pdu = new ipi51am();
            byte[] reply = b(6, ipi51am.e);
            bound = false;
        }

        /// <summary>
        /// Sends the unbind only when a bind is active, then calls base.k(). It keeps calling
        /// d(start) until base.u() turns false.
        /// </summary>
        public void k() {
            lock (ip) {
                long start = j2cs.ipi51v.a();
                if (bound) {
                    m();
                }
                base.k();
                while (base.u()) {
                    d(start);
                }
            }
        }

        /// <summary>
        /// Sends command 21 with the ipi51am.e body and discards the reply. A nonzero status still
        /// surfaces as the 660 exception from b(int, byte[]).
        /// </summary>
        public void j() {
            lock (ip) {
                pdu = new ipi51am();
                byte[] reply = b(21, ipi51am.e);
            }
        }

        /// <summary>
        /// Builds the packet as the header plus the body. For a 10-byte body the array is 26 bytes
        /// and the length field holds 26, which counts the header too.
        /// </summary>
        public byte[] b(int commandId, byte[] body) {
            byte[] packet = new byte[body.Length + HeaderLength];
            j2cs.ipi51v.a(ipi51am.a(packet.Length, 4), 0, packet, 0, 4);
            j2cs.ipi51v.a(ipi51am.a(commandId, 4), 0, packet, 4, 4);
            j2cs.ipi51v.a(commandStatus, 0, packet, 8, 4);
            // Increments sequence inside the call, so the header carries the new value, the same
            // value the wait loop below compares against.
            j2cs.ipi51v.a(ipi51am.a(sequence = sequence + 1, 4), 0, packet, 12, 4);
            j2cs.ipi51v.a(body, 0, packet, HeaderLength, body.Length);
            aa();
            base.d(packet);
            // Reports the outgoing packet to the listener with direction 1; replies are reported
            // with 0.
            c(1, packet);
            long start = j2cs.ipi51v.a();
            lock (ip) {
                // Replies whose sequence does not match, including stale ones, do not end the
                // wait. Only the reply to this request lets the loop exit.
                while (responseSequence != sequence) {
                    d(start);
                }
                // A nonzero status becomes a 660 exception with the text from DescribeStatus. For
                // example, status 14 yields "invalid password".
                if (responseStatus != 0) {
                    ipi51f description = DescribeStatus(responseStatus);
                    throw new ipi51ah(660, description);
                }
            }
            byte[] result = response;
            return result;
        }

        /// <summary>
        /// Submits a text message of at most 255 bytes, measured by d(); longer input raises 667
        /// before any network work. When no session is bound, it binds first and closes afterwards.
        /// </summary>
        public ipi51f d(ipi51f message) {
            if (message.d() > 255) {
                ipi51f description = ipi51f.a("message body cannot be longer than " + 255);
                throw new ipi51ah(667, description);
            }
            lock (ip) {
                bool wasBound = u();
                if (!wasBound) {
                    h();
                }
                pdu = new ipi51am();
                pdu.a(serviceTypes[serviceTypeIndex]);
                pdu.b(addressTon, 1);
                pdu.b(addressNpi, 1);
                pdu.a(an());
                int commandId;
                // A single type-0 recipient is sent with command 4, as two zero bytes plus the
                // address. Anything else uses command 33. For example, recipients A (type 0) and B
                // (type 1) give a count byte of 2, then 1,0,0,A, then 2,B.
                if (recipientCount == 1 && recipientTypes[0] == 0) {
                    commandId = 4;
                    pdu.b(0, 1);
                    pdu.b(0, 1);
                    pdu.a(recipients[0]);
                }
                else {
                    commandId = SubmitMultiCommand;
                    pdu.b(recipientCount, 1);
                    for (int index = 0; index < recipientCount; index++) {
                        if (recipientTypes[index] == 0) {
                            pdu.b(1, 1);
                            pdu.b(0, 1);
                            pdu.b(0, 1);
                            pdu.a(recipients[index]);
                        }
                        else {
                            pdu.b(2, 1);
                            pdu.a(recipients[index]);
                        }
                    }
                }
                // After the destinations come the EsmClass() byte, a zero byte, priority, the
                // schedule and validity strings, and the RegisteredDelivery() byte. Then a zero
                // byte, dataCoding and another zero byte precede the message.
                pdu.b(EsmClass(), 1);
                pdu.b(0, 1);
                pdu.b(priority, 1);
                pdu.a(scheduleDeliveryTime);
                pdu.a(validityPeriod);
                pdu.b(RegisteredDelivery(), 1);
                pdu.b(0, 1);
                pdu.b(dataCoding, 1);
                pdu.b(0, 1);
                pdu.b(message);
                byte[] reply = b(commandId, pdu.d());
                ipi51am reader = new ipi51am(reply);
                lastMessageId = reader.c();
                // A command-33 reply lists failed destinations after the message id: a count byte,
                // then for each one a TON byte, an NPI byte, the address and a 4-byte status. Each
                // status is turned into text and passed to c(ipi51ah) instead of being thrown.
                if (commandId == SubmitMultiCommand) {
                    int failedCount = reader.b(1);
                    for (int index = 0; index < failedCount; index++) {
                        int failedTon = reader.b(1);
                        int failedNpi = reader.b(1);
                        ipi51f failedAddress = reader.c();
                        int failedStatus = reader.b(4);
                        ipi51f description = DescribeStatus(failedStatus);
                        c(new ipi51ah(660, description));
                    }
                }
                // Closes only a session this call opened. A session that was already bound is left
                // as it was.
                if (!wasBound) {
                    k();
                }
            }
            ipi51f result = lastMessageId;
            return result;
        }

        /// <summary>
        /// Accepts up to 65535 bytes and raises 667 above that. It addresses only recipients[0],
        /// ignoring recipientCount and the recipient types, and sends command 259.
        /// </summary>
        public ipi51f a(byte[] data) {
            if (data.Length > 65535) {
                ipi51f description = ipi51f.a("data body cannot be longer than " + 65535);
                throw new ipi51ah(667, description);
            }
            lock (ip) {
                bool wasBound = u();
                if (!wasBound) {
                    h();
                }
                pdu = new ipi51am();
                pdu.a(serviceTypes[serviceTypeIndex]);
                pdu.b(addressTon, 1);
                pdu.b(addressNpi, 1);
                pdu.a(an());
                pdu.b(0, 1);
                pdu.b(0, 1);
                pdu.a(recipients[0]);
                pdu.b(EsmClass(), 1);
                pdu.b(RegisteredDelivery(), 1);
                // A literal 2 is written here; dataCoding is not used in this body. The data is
                // then passed with 1060 to pdu.a(int, byte[]).
                pdu.b(2, 1);
                pdu.a(1060, data);
                byte[] reply = b(259, pdu.d());
                ipi51am reader = new ipi51am(reply);
                lastMessageId = reader.c();
                if (!wasBound) {
                    k();
                }
            }
            ipi51f result = lastMessageId;
            return result;
        }

        /// <summary>
        /// Sends command 3 with the message id and the source addressing. Unlike the send methods,
        /// it does not call h() first.
        /// </summary>
        public ipi51f f(ipi51f messageId) {
            ipi51f state;
            lock (ip) {
                pdu = new ipi51am();
                pdu.a(messageId);
                pdu.b(addressTon, 1);
                pdu.b(addressNpi, 1);
                pdu.a(an());
                byte[] reply = b(3, pdu.d());
                ipi51am reader = new ipi51am(reply);
                messageId = reader.c();
                ipi51f finalDate = reader.c();
                int messageState = reader.b(1);
                int errorCode = reader.b(1);
                // When the final-date string is empty, the result is the state and error bytes
                // joined by a colon; state 2 with error 0 gives "2:0". Otherwise the date string
                // is returned as is.
                if (finalDate.d() == 0) {
                    state = ipi51f.a("" + messageState + ":" + errorCode);
                }
                else {
                    state = finalDate;
                }
            }
            return state;
        }

        /// <summary>
        /// Sends command 8 with the service type, the message id, the source addressing, two zero
        /// bytes and recipients[0]. The reply is discarded, so success means only that b(int,
        /// byte[]) did not throw.
        /// </summary>
        public void b(ipi51f messageId) {
            lock (ip) {
                pdu = new ipi51am();
                pdu.a(serviceTypes[serviceTypeIndex]);
                pdu.a(messageId);
                pdu.b(addressTon, 1);
                pdu.b(addressNpi, 1);
                pdu.a(an());
                pdu.b(0, 1);
                pdu.b(0, 1);
                pdu.a(recipients[0]);
                byte[] reply = b(8, pdu.d());
            }
        }

        /// <summary>
        /// Raises 667 for messages over 255 bytes, as d(ipi51f) does. It then sends command 7 to
        /// replace the body of the given message.
        /// </summary>
        public void b(ipi51f messageId, ipi51f message) {
            if (message.d() > 255) {
                ipi51f description = ipi51f.a("message body cannot be longer than " + 255);
                throw new ipi51ah(667, description);
            }
            lock (ip) {
                pdu = new ipi51am();
                pdu.a(messageId);
                pdu.b(addressTon, 1);
                pdu.b(addressNpi, 1);
                pdu.a(an());
                // Two empty strings take the place of the schedule and validity strings, so the
                // values set with h(ipi51f) and c(ipi51f) are not sent by a replace.
                pdu.a(ipi51f.a(""));
                pdu.a(ipi51f.a(""));
                pdu.b(RegisteredDelivery(), 1);
                pdu.b(0, 1);
                pdu.b(message);
                byte[] reply = b(7, pdu.d());
            }
        }

        /// <summary>
        /// Reassembles inbound packets in two stages. A header of at least 16 bytes is read first.
        /// If its length field exceeds 16, the next chunk is taken as the body and joined to the
        /// saved header. For example, a length of 21 leads to q(5), and the following 5-byte chunk
        /// completes a 21-byte response.
        /// </summary>
        public override void a(byte[] data, bool endOfData) {
            if (awaitingHeader) {
                // A short chunk or a length below 16 raises 660 with the status-2 text, "command
                // length is invalid".
                if (data.Length < HeaderLength) {
                    throw new ipi51ah(660, DescribeStatus(2));
                }
                int length = ipi51am.a(data, 0, 4);
                if (length < HeaderLength) {
                    throw new ipi51ah(660, DescribeStatus(2));
                }
                response = new byte[HeaderLength];
                j2cs.ipi51v.a(data, 0, response, 0, HeaderLength);
                if (length > HeaderLength) {
                    awaitingHeader = false;
                    q(length - HeaderLength);
                }
            }
            else {
                byte[] packet = new byte[HeaderLength + data.Length];
                j2cs.ipi51v.a(response, 0, packet, 0, HeaderLength);
                j2cs.ipi51v.a(data, 0, packet, HeaderLength, data.Length);
                response = packet;
                awaitingHeader = true;
                q(HeaderLength);
            }
            // True both for a header-only packet and right after a body is joined, so this block
            // runs once per complete packet and never in the middle of one.
            if (awaitingHeader) {
                responseCommand = ipi51am.a(response, 4, 4);
                responseStatus = ipi51am.a(response, 8, 4);
                // responseSequence is written after responseStatus, so when b(int, byte[]) sees
                // its sequence match, the status it reads next comes from the same packet.
                responseSequence = ipi51am.a(response, 12, 4);
                c(0, response);
            }
        }

        /// <summary>
        /// A non-null error is passed on as its code and text. A null error gives 0 and "OK." only
        /// while bound, so h() produces that report by calling this right after the bind succeeds.
        /// </summary>
        public override void a(ipi51aa error) {
            if (listener != null) {
                if (error != null) {
                    listener.a(error.d(), error.a());
                }
                else if (bound) {
                    listener.a(0, ipi51f.a("OK."));
                }
            }
        }

        /// <summary>
        /// On disconnect, the bound flag is cleared whether or not a listener exists.
        /// </summary>
        public override void b(ipi51aa error) {
            // Unlike the connect callback, this one reports 0 and "OK." for a null error whether
            // or not a bind was active.
            if (listener != null) {
                if (error != null) {
                    listener.b(error.d(), error.a());
                }
                else {
                    listener.b(0, ipi51f.a("OK."));
                }
            }
            bound = false;
        }

        /// <summary>
        /// Called with 1 for each request framed in b(int, byte[]) and with 0 for each complete
        /// reply assembled in a(byte[], bool).
        /// </summary>
        public void c(int direction, byte[] packet) {
            if (listener != null) {
                listener.a(direction, packet);
            }
        }

        /// <summary>
        /// Shifts bind tighter than the bitwise OR, so the fields land at bits 0-1 for the mode, 4
        /// and up for the feature bits, and 6 and up for the network bits. The messageTypeFlags
        /// entry is ORed in as given. For example, mode 1 with esmFeatureBits 1 gives 1 | 16 = 17,
        /// plus the flag value.
        /// </summary>
        private int EsmClass() {
            int esmClass = messageMode | messageTypeFlags[messageType] | esmFeatureBits << 4 | esmNetworkBits << 6;
            return esmClass;
        }

        /// <summary>
        /// With all defaults the result is 16, because bit 4 is set whenever intermediateDisabled
        /// is false. Setting smeAcknowledgement to 1 adds 4 to the result.
        /// </summary>
        private int RegisteredDelivery() {
            int flags = receiptMode | smeAcknowledgement << 2 | (intermediateDisabled ? 0 : 1) << 4;
            return flags;
        }

        /// <summary>
        /// Turns a status code into text for reply errors in b(int, byte[]), framing errors in
        /// a(byte[], bool) and per-destination failures in d(ipi51f). Codes 12 and 99 give the same
        /// text.
        /// </summary>
        private ipi51f DescribeStatus(int status) {
            switch (status) {
            case 0:
                {
                    ipi51f description = ipi51f.a("no error");
                    return description;
                }

            case 1:
                {
                    ipi51f description = ipi51f.a("message length is invalid");
                    return description;
                }

            case 2:
                {
                    ipi51f description = ipi51f.a("command length is invalid");
                    return description;
                }

            case 3:
                {
                    ipi51f description = ipi51f.a("command id is invalid");
                    return description;
                }

            case 4:
                {
                    ipi51f description = ipi51f.a("invalid bind status");
                    return description;
                }

            case 5:
                {
                    ipi51f description = ipi51f.a("already bound");
                    return description;
                }

            case 6:
                {
                    ipi51f description = ipi51f.a("invalid priority value");
                    return description;
                }

            case 7:
                {
                    ipi51f description = ipi51f.a("invalid registered delivery value");
                    return description;
                }

            case 8:
                {
                    ipi51f description = ipi51f.a("MC error (system unavailable)");
                    return description;
                }

            case 10:
                {
                    ipi51f description = ipi51f.a("invalid source address");
                    return description;
                }

            case 11:
                {
                    ipi51f description = ipi51f.a("invalid desination address");
                    return description;
                }

            case 12:
                {
                    ipi51f description = ipi51f.a("invalid message id");
                    return description;
                }

            case 13:
                {
                    ipi51f description = ipi51f.a("bind operation failed");
                    return description;
                }

            case 14:
                {
                    ipi51f description = ipi51f.a("invalid password");
                    return description;
                }

            case 15:
                {
                    ipi51f description = ipi51f.a("invalid user id");
                    return description;
                }

            case 17:
                {
                    ipi51f description = ipi51f.a("cancel operation failed");
                    return description;
                }

            case 18:
                {
                    ipi51f description = ipi51f.a("replace operation failed");
                    return description;
                }

            case 19:
                {
                    ipi51f description = ipi51f.a("message queue full");
                    return description;
                }

            case 21:
                {
                    ipi51f description = ipi51f.a("invalid service type");
                    return description;
                }

            case 51:
                {
                    ipi51f description = ipi51f.a("invalid number of recipients");
                    return description;
                }

            case 52:
                {
                    ipi51f description = ipi51f.a("invalid distribution list name");
                    return description;
                }

            case 64:
                {
                    ipi51f description = ipi51f.a("invalid recipient type");
                    return description;
                }

            case 66:
                {
                    ipi51f description = ipi51f.a("submit with replace option invalid");
                    return description;
                }

            case 67:
                {
                    ipi51f description = ipi51f.a("invalid esm class");
                    return description;
                }

            case 68:
                {
                    ipi51f description = ipi51f.a("cannot submit to distribution list");
                    return description;
                }

            case 69:
                {
                    ipi51f description = ipi51f.a("submit operation failed");
                    return description;
                }

            case 72:
                {
                    ipi51f description = ipi51f.a("invalid source TON (Type Of Number)");
                    return description;
                }

            case 73:
                {
                    ipi51f description = ipi51f.a("invalid source NPI (Numbering Plan Indicator)");
                    return description;
                }

            case 80:
                {
                    ipi51f description = ipi51f.a("invalid destination TON (Type Of Number)");
                    return description;
                }

            case 81:
                {
                    ipi51f description = ipi51f.a("invalid destination NPI (Numbering Plan Indicator)");
                    return description;
                }

            case 83:
                {
                    ipi51f description = ipi51f.a("invalid system type");
                    return description;
                }

            case 84:
                {
                    ipi51f description = ipi51f.a("invalid replace if present value");
                    return description;
                }

            case 85:
                {
                    ipi51f description = ipi51f.a("invalid number of messages");
                    return description;
                }

            case 88:
                {
                    ipi51f description = ipi51f.a("message throttled (exceeded message limit)");
                    return description;
                }

            case 97:
                {
                    ipi51f description = ipi51f.a("invalid scheduled delivery value");
                    return description;
                }

            case 98:
                {
                    ipi51f description = ipi51f.a("invalid expiration date");
                    return description;
                }

            case 99:
                {
                    ipi51f description = ipi51f.a("invalid message id");
                    return description;
                }

            case 100:
                {
                    ipi51f description = ipi51f.a("receiver temporary application error (retry message)");
                    return description;
                }

            case 101:
                {
                    ipi51f description = ipi51f.a("receiver permanent application error (do not retry message)");
                    return description;
                }

            case 102:
                {
                    ipi51f description = ipi51f.a("receiver reject errpr (message rejected)");
                    return description;
                }

            case 103:
                {
                    ipi51f description = ipi51f.a("query operation failed");
                    return description;
                }

            case 192:
                {
                    ipi51f description = ipi51f.a("error in TLV options");
                    return description;
                }

            case 193:
                {
                    ipi51f description = ipi51f.a("TLV not allowed for this PDU");
                    return description;
                }

            case 194:
                {
                    ipi51f description = ipi51f.a("invalid TLV length");
                    return description;
                }

            case 195:
                {
                    ipi51f description = ipi51f.a("missing an expected TLV");
                    return description;
                }

            case 196:
                {
                    ipi51f description = ipi51f.a("invalid TLV value");
                    return description;
                }

            case 254:
                {
                    ipi51f description = ipi51f.a("delivery failure");
                    return description;
                }

            case 255:
                {
                    ipi51f description = ipi51f.a("unknown error");
                    return description;
                }

            case 256:
                {
                    ipi51f description = ipi51f.a("unauthorized use of service type");
                    return description;
                }

            case 257:
                {
                    ipi51f description = ipi51f.a("operation prohibited due to use");
                    return description;
                }

            case 258:
                {
                    ipi51f description = ipi51f.a("service type unavailable");
                    return description;
                }

            case 259:
                {
                    ipi51f description = ipi51f.a("service type denied due to use");
                    return description;
                }

            case 260:
                {
                    ipi51f description = ipi51f.a("invalid data coding scheme");
                    return description;
                }

            case 261:
                {
                    ipi51f description = ipi51f.a("invalid source address sub unit");
                    return description;
                }

            case 262:
                {
                    ipi51f description = ipi51f.a("invalid desination address sub unit");
                    return description;
                }

            case 263:
                {
                    ipi51f description = ipi51f.a("invalid broadcast frequency interval");
                    return description;
                }

            case 264:
                {
                    ipi51f description = ipi51f.a("invalid broadcast alias name");
                    return description;
                }

            case 265:
                {
                    ipi51f description = ipi51f.a("invalid broadcast area format");
                    return description;
                }

            case 266:
                {
                    ipi51f description = ipi51f.a("invalid number of broadcast areas");
                    return description;
                }

            case 267:
                {
                    ipi51f description = ipi51f.a("invalid broadcast content type");
                    return description;
                }

            case 268:
                {
                    ipi51f description = ipi51f.a("invalid broadcast message class");
                    return description;
                }

            case 269:
                {
                    ipi51f description = ipi51f.a("broadcast operation failed");
                    return description;
                }

            case 270:
                {
                    ipi51f description = ipi51f.a("query broadcast operation failed");
                    return description;
                }

            case 271:
                {
                    ipi51f description = ipi51f.a("cancel broadcast operation failed");
                    return description;
                }

            // Any code without a case, such as 9, 16 or 20, falls through to this generic text
            // rather than raising an error.
            default:
                {
                    ipi51f description = ipi51f.a("no error description available");
                    return description;
                }
            }
        }
    }
}
