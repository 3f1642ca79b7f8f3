/*
 * Runs an instant-messaging client over the base connection. It logs in, sends text commands, and
 * turns server messages into callbacks on an owning ipi51j. j() drives a four-step login, calling
 * the base's d(start) until the receive path sets stepDone or stores an error in the base field b.
 * Incoming bytes arrive through the a(byte[], bool) override, which switches between reading a
 * frame header and reading its payload, and passes type-2 payloads to handleData for dispatch by
 * keyword. Outgoing commands go through sendCommand and buildFrame, which stamp each frame with a
 * running sequence number.
 */
using System;

namespace nsoftware.core
{
	internal class ipi51z : ipi51as
	{
		/// <summary>
		/// Entry kinds stored in each ipi51ag that handleConfig builds from the server's permit
		/// (p), deny (d) and buddy (b) lines.
		/// </summary>
		private const int ENTRY_PERMIT = 0;
		private const int ENTRY_DENY = 1;
		private const int ENTRY_BUDDY = 2;
		internal const int pj = 0;
		internal const int pk = 1;
		internal const int pl = 2;
		internal const int pm = 3;
		internal const int pn = 4;
		internal const int po = 0;
		internal const int pp = 1;
		internal const int pq = 2;

		private static byte[] s_defaultDelimiter;
		private static byte[] s_roastKey;
		private static char[] s_hexDigits;
		private static byte[] s_signonHeader;
		private static byte[] s_signoffData;
		private static j2cs.ipi51f s_authServer;

		private j2cs.ipi51f infoResult;
		/// <summary>
		/// Set by the receive path and the a(ipi51aa)/b(ipi51aa) overrides to end the current wait
		/// in j(). j() clears it before each step.
		/// </summary>
		private bool stepDone;
		private bool loggedIn;
		private bool infoReceived;
		private j2cs.ipi51f screenName;
		private j2cs.ipi51f password;
		private j2cs.ipi51f displayName;
		private int pdMode;
		/// <summary>
		/// True between an urgent chunk and the header chunk that follows it. The next non-urgent
		/// chunk is then read as a header, not a payload.
		/// </summary>
		private bool readingHeader;
		private int warnLevel;
		/// <summary>
		/// Frame sequence counter stamped into bytes 2 and 3 of every frame by buildFrame, then
		/// incremented.
		/// </summary>
		private int sequence;
		private byte frameType;
		private ipi51l infoCollector;
		/// <summary>
		/// Replaced only when a config "done" line arrives. The readers lock on ip and use
		/// one-based indexes.
		/// </summary>
		private ipi51ag[] entries;
		private bool awayEnabled;
		private j2cs.ipi51f awayMessage;
		/// <summary>
		/// Target of all notifications. It stays null when the host is not an ipi51j, and every
		/// notification is then dropped.
		/// </summary>
		private ipi51j owner;

		/// <summary>
		/// Errors of type ipi51aa raised while setting the delimiter, host and port are swallowed,
		/// so construction always completes.
		/// </summary>
		public ipi51z(object host, object state) : base(host, state)
		{
			this.readingHeader = false;
			this.warnLevel = 0;
			this.sequence = 0;
			this.frameType = 0;
			this.infoCollector = new ipi51l(null, new object());
			this.entries = new ipi51ag[0];
			this.awayEnabled = false;
			this.awayMessage = j2cs.ipi51f.a("I'm unavailable at the moment.");
			this.owner = null;
			if (host is ipi51j)
			{
				this.owner = (ipi51j)host;
			}
			try
			{
				l(10);
				base.b(true);
				base.g(s_defaultDelimiter);
				k(j2cs.ipi51f.a("toc.oscar.aol.com"));
				f(5190);
			}
			catch (ipi51aa) { }
		}

		/// <summary>
		/// Any exception during the ipi51o processing yields an empty value instead of propagating.
		/// </summary>
		private j2cs.ipi51f parseField(j2cs.ipi51f data)
		{
			try
			{
				ipi51o t = new ipi51o(null, new object());
				t.b(data.f());
				t.g(3);
				t.ac();
				return new j2cs.ipi51f(t.j());
			}
			catch (Exception)
			{
				return j2cs.ipi51f.a("");
			}
		}

		/// <summary>
		/// Drops spaces and lowercases the rest by compacting the byte array in place, then wraps
		/// only the first i bytes. For example, "My Name" becomes "myname". A null name throws.
		/// </summary>
		private j2cs.ipi51f normalizeName(j2cs.ipi51f name)
		{
			byte[] sn = name.f();
			int i = 0;
			int j;
			for (j = 0; j < sn.Length; j++)
			{
				if (sn[j] == ' ') continue;
				sn[i++] = (byte)Char.ToLower((char)sn[j]);
			}
			j2cs.ipi51f sn2 = new j2cs.ipi51f(sn, 0, i);
			return sn2;
		}

		public bool u()
		{
			return (this.loggedIn == true);
		}

		/// <summary>
		/// Refused with error 604 while base.u() is true. A null value is replaced by ipi51h.l
		/// before normalizing.
		/// </summary>
		public void p(j2cs.ipi51f value)
		{
			if (base.u())
			{
				throw new ipi51ah(604);
			}
			this.screenName = normalizeName((value != null) ? value : ipi51h.l);
		}

		public j2cs.ipi51f o()
		{
			return this.screenName;
		}

		/// <summary>
		/// Keeps the raw value as the display name and stores the normalized form as the screen
		/// name through p(), so it is also refused with 604 under the same condition.
		/// </summary>
		public void h(j2cs.ipi51f value)
		{
			if (base.u())
			{
				throw new ipi51ah(604);
			}
			this.displayName = value;
			this.p(value);
		}

		public j2cs.ipi51f g()
		{
			return this.displayName;
		}

		public void q(j2cs.ipi51f value)
		{
			this.password = (value != null) ? value : ipi51h.l;
		}

		public j2cs.ipi51f i()
		{
			return this.password;
		}

		/// <summary>
		/// The away command is sent only while logged in. Offline, the flag is just stored, and
		/// later incoming messages still get auto-replies while it is set.
		/// </summary>
		public void a(bool value)
		{
			if (value && u())
			{
				sendCommand(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a("toc_set_away \""), this.awayMessage), j2cs.ipi51f.a("\"")));
			}
			else if (!value && u())
			{
				sendCommand(j2cs.ipi51f.a("toc_set_away \"\""));
			}
			this.awayEnabled = value;
		}

		public bool q()
		{
			return this.awayEnabled;
		}

		/// <summary>
		/// A null or empty message falls back to the default text, so awayMessage is never empty.
		/// </summary>
		public void s(j2cs.ipi51f value)
		{
			if (value == null || value.c(""))
			{
				value = j2cs.ipi51f.a("I'm unavailable at the moment.");
			}
			this.awayMessage = value;
		}

		public j2cs.ipi51f e()
		{
			return this.awayMessage;
		}

		public void k(j2cs.ipi51f value)
		{
			aa(value);
		}

		public j2cs.ipi51f l()
		{
			return a0();
		}

		public void f(int value)
		{
			o(value);
		}

		public int h()
		{
			return aq();
		}

		/// <summary>
		/// Local values 0..4 are sent as 1..5, and handleConfig maps them back. Any other value
		/// returns without sending or changing pdMode.
		/// </summary>
		public void c(int value)
		{
			j2cs.ipi51f m;
			switch (value)
			{
				case 0:
					m = j2cs.ipi51f.a("toc2_set_pdmode 1");
					break;
				case 1:
					m = j2cs.ipi51f.a("toc2_set_pdmode 2");
					break;
				case 2:
					m = j2cs.ipi51f.a("toc2_set_pdmode 3");
					break;
				case 3:
					m = j2cs.ipi51f.a("toc2_set_pdmode 4");
					break;
				case 4:
					m = j2cs.ipi51f.a("toc2_set_pdmode 5");
					break;
				default:
					return;
			}

			sendCommand(m);
			this.pdMode = value;
		}

		public int p()
		{
			return this.pdMode;
		}

		public int f()
		{
			return this.warnLevel;
		}

		public int m()
		{
			int result;
			lock (ip)
			{
				result = this.entries.Length;
			}

			return result;
		}

		/// <summary>
		/// The index is one-based: index 1 reads entries[0]. Values above the count raise 605.
		/// </summary>
		public j2cs.ipi51f b(int index)
		{
			j2cs.ipi51f result;
			lock (ip)
			{
				if (index > this.entries.Length)
				{
					throw new ipi51ah(605);
				}

				result = this.entries[--index].a;
			}

			return result;
		}

		public j2cs.ipi51f a(int index)
		{
			j2cs.ipi51f result;
			lock (ip)
			{
				if (index > this.entries.Length)
				{
					throw new ipi51ah(605);
				}

				result = normalizeName(this.entries[--index].a);
			}

			return result;
		}

		public j2cs.ipi51f e(int index)
		{
			j2cs.ipi51f result;
			lock (ip)
			{
				if (index > this.entries.Length)
				{
					throw new ipi51ah(605);
				}

				result = this.entries[--index].b;
			}

			return result;
		}

		public int d(int index)
		{
			int result;
			lock (ip)
			{
				if (index > this.entries.Length)
				{
					throw new ipi51ah(605);
				}

				result = this.entries[--index].c;
			}

			return result;
		}

		private void sendCommand(j2cs.ipi51f data)
		{
			sendFrame((byte)2, data);
		}

		/// <summary>
		/// Frames are written only while base.u() is true. Otherwise the data is silently dropped.
		/// Transport errors are rethrown as 603.
		/// </summary>
		private void sendFrame(byte type, j2cs.ipi51f data)
		{
			if (base.u())
			{
				try
				{
					byte[] frame = buildFrame(type, ipi51s.a(data.f()));
					base.d(frame);
				}
				catch (ipi51aa)
				{
					throw new ipi51ah(603);
				}
			}
		}

		public void b(j2cs.ipi51f name, j2cs.ipi51f pass)
		{
			this.screenName = normalizeName(name);
			this.password = pass;
			j();
		}

		/// <summary>
		/// The loop runs with tries = 1 to 4, one step each: connect, switch on framing, sign on,
		/// finish init. Each step then waits on d(start), which receives the same start time every
		/// time. stepDone is set by a type-1 frame, a SIGN_ON message, the config "done" line, or
		/// the a(ipi51aa)/b(ipi51aa) overrides.
		/// </summary>
		public void j()
		{
			long start = j2cs.ipi51v.a();
			int tries = 0;
			lock (ip)
			{
				this.loggedIn = false;
				((ipi51a)this).b = null;
				while ((tries = tries + 1) < 5)
				{
					this.stepDone = false;
					switch (tries)
					{
						case 1:
							a(2, j2cs.ipi51f.a("Connecting to server."));
							b(l(), h());
							break;
						case 2:
							a(2, j2cs.ipi51f.a("Turning on FLAP data."));
							sendFlapOn();
							break;
						case 3:
							a(2, j2cs.ipi51f.a("Authenticating."));
							sendSignonFrame();
							sendSignon();
							break;
						case 4:
							a(2, j2cs.ipi51f.a("Completing login."));
							sendInitDone();
							break;
					}

					try
					{
						// An exception from the pump is stored in b so that one path below handles
						// every failure.
						while ((!this.stepDone) && (((ipi51a)this).b == null))
						{
							((ipi51a)this).d(start);
						}
					}
					catch (ipi51aa ex)
					{
						((ipi51a)this).b = ex;
					}

					// On any error the base connection is closed with base.k() before rethrowing,
					// so a failed login leaves nothing open.
					if (((ipi51a)this).b != null)
					{
						base.k();
						throw ((ipi51a)this).b;
					}
				}
			}
		}

		/// <summary>
		/// While logged in, calls aa() under the lock and then writes a type-4 frame with
		/// s_signoffData. If only the base reports u(), it just closes the connection.
		/// </summary>
		public void k()
		{
			if (u())
			{
				aa();
				base.d(buildFrame((byte)4, s_signoffData));
			}
			else if (base.u())
			{
				base.k();
			}
		}

		public void aa()
		{
			lock (ip)
			{
				base.aa();
			}
		}

		/// <summary>
		/// Logs in first when not logged in, so the first message can trigger the full login
		/// sequence in j().
		/// </summary>
		public void a(j2cs.ipi51f name, j2cs.ipi51f message)
		{
			((ipi51a)this).b = null;
			if (!u())
			{
				j();
			}

			sendCommand(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a("toc2_send_im "), normalizeName(name)), j2cs.ipi51f.a(" \"")), message), j2cs.ipi51f.a("\"")));
		}

		/// <summary>
		/// The buddy is sent in a braced block: a g: line naming the group, then a b: line with the
		/// normalized name.
		/// </summary>
		public void e(j2cs.ipi51f name, j2cs.ipi51f groupName)
		{
			((ipi51a)this).b = null;
			sendCommand(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a("toc2_new_buddies {g:"), groupName), j2cs.ipi51f.a("\nb:")), normalizeName(name)), j2cs.ipi51f.a("\n}")));
		}

		public void c(j2cs.ipi51f name, j2cs.ipi51f groupName)
		{
			((ipi51a)this).b = null;
			sendCommand(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a("toc2_remove_buddy "), normalizeName(name)), j2cs.ipi51f.a(" \"")), groupName), j2cs.ipi51f.a("\"")));
		}

		public void o(j2cs.ipi51f name)
		{
			((ipi51a)this).b = null;
			sendCommand(j2cs.ipi51f.a(j2cs.ipi51f.a("toc2_add_permit "), normalizeName(name)));
		}

		public void n(j2cs.ipi51f name)
		{
			((ipi51a)this).b = null;
			sendCommand(j2cs.ipi51f.a(j2cs.ipi51f.a("toc2_add_deny "), normalizeName(name)));
		}

		public void j(j2cs.ipi51f name)
		{
			((ipi51a)this).b = null;
			sendCommand(j2cs.ipi51f.a(j2cs.ipi51f.a("toc2_remove_permit "), normalizeName(name)));
		}

		public void m(j2cs.ipi51f name)
		{
			((ipi51a)this).b = null;
			sendCommand(j2cs.ipi51f.a(j2cs.ipi51f.a("toc2_remove_deny "), normalizeName(name)));
		}

		/// <summary>
		/// The name is sent as given, without normalizeName. The trailing word selects a normal
		/// warning here and an anonymous one in t().
		/// </summary>
		public void i(j2cs.ipi51f name)
		{
			((ipi51a)this).b = null;
			sendCommand(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a("toc_evil "), name), j2cs.ipi51f.a(" norm")));
		}

		public void t(j2cs.ipi51f name)
		{
			((ipi51a)this).b = null;
			sendCommand(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a("toc_evil "), name), j2cs.ipi51f.a(" anon")));
		}

		public void l(j2cs.ipi51f command)
		{
			((ipi51a)this).b = null;
			sendCommand(command);
		}

		/// <summary>
		/// Reuses the single infoCollector: it resets qc with c(0), runs m(name) and y(), and
		/// returns qc.h().
		/// </summary>
		public j2cs.ipi51f r(j2cs.ipi51f name)
		{
			((ipi51a)this).b = null;
			this.infoCollector.qc.c(0);
			this.infoCollector.m(name);
			this.infoCollector.y();
			j2cs.ipi51f res = this.infoCollector.qc.h();
			return res;
		}

		/// <summary>
		/// Frame layout: byte 0x2a, the type, the sequence as high and low bytes, then length + 2
		/// bytes copied from the start of payload. The total size is length + 6. For example,
		/// sequence 300 gives bytes 1 and 44. At 65536 both bytes become 0, because the unchecked
		/// byte casts wrap the counter.
		/// </summary>
		private byte[] buildFrame(byte prefix, byte[] payload)
		{
			int length = ipi51s.d(payload);
			byte[] command = new byte[length + 6];
			command[0] = 0x2a;
			command[1] = prefix;
			command[2] = (byte)(this.sequence / 256);
			command[3] = (byte)(this.sequence % 256);
			j2cs.ipi51v.a(payload, 0, command, 4, length + 2);
			this.sequence = this.sequence + 1;
			return command;
		}

		/// <summary>
		/// XORs each byte with the repeating 7-byte s_roastKey. It then writes the ASCII prefix
		/// "0x" and two hex digits per byte, high nibble first. A 3-byte input gives (3 + 1) * 2 =
		/// 8 output bytes.
		/// </summary>
		private j2cs.ipi51f roastPassword(j2cs.ipi51f str)
		{
			int length = str.d();
			byte[] data = str.f();
			int i;
			for (i = 0; i < length; i++)
			{
				data[i] = (byte)(data[i] ^ s_roastKey[i % 7]);
			}

			byte[] encrypted = new byte[(length + 1) * 2];
			encrypted[0] = 0x30;
			encrypted[1] = 0x78;
			int cur;
			int icur = 0;
			int tout = 2;
			while (icur < length)
			{
				cur = data[icur] & 0xFF;
				encrypted[tout] = (byte)(s_hexDigits[cur / 16]);
				encrypted[tout + 1] = (byte)(s_hexDigits[cur % 16]);
				icur = icur + 1;
				tout = tout + 2;
			}

			j2cs.ipi51f res = new j2cs.ipi51f(encrypted);
			return res;
		}

		/// <summary>
		/// Uses only the first byte of each array, so an empty array throws. sendSignon passes the
		/// screen name as pass and the password as key. With both first bytes 97: magicMul =
		/// firstMul = keyFirstMul = 746512, so one = 746512 + 71665152 = 72411664.
		/// </summary>
		private j2cs.ipi51f computeSignonCode(byte[] pass, byte[] key)
		{
			// These products are computed in int before widening. They stay in range because byte
			// values limit the factor to between -96 and 159.
			long magicMul = (pass[0] - 96) * 7696 + 738816;
			long firstMul = (pass[0] - 96) * 746512;
			long keyFirstMul = (key[0] - 96) * magicMul;
			long one = keyFirstMul - magicMul + firstMul + 71665152L;
			return j2cs.ipi51f.a(j2cs.ipi51f.a((object)one));
		}

		private void sendFlapOn()
		{
			if (base.u())
			{
				base.d(j2cs.ipi51f.a("FLAPON\r\n\r\n").f());
			}
		}

		/// <summary>
		/// Sent as a type-1 frame: s_signonHeader joined with the ipi51s.c form of the screen name.
		/// Transport errors become 601.
		/// </summary>
		private void sendSignonFrame()
		{
			if (base.u())
			{
				try
				{
					byte[] sn = ipi51s.c(this.screenName.f());
					byte[] encoded = ipi51s.a(s_signonHeader, sn);
					base.d(buildFrame((byte)1, encoded));
				}
				catch (ipi51aa)
				{
					throw new ipi51ah(601);
				}
			}
		}

		/// <summary>
		/// Fields in order: server and port, screen name, roasted password, language, quoted client
		/// tag, the literal 160, and the computed code.
		/// </summary>
		private void sendSignon()
		{
			j2cs.ipi51f fmt = j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a("toc2_signon "), s_authServer), j2cs.ipi51f.a(" 29999 ")), this.screenName), j2cs.ipi51f.a(" ")), roastPassword(this.password)), j2cs.ipi51f.a(" english-US \"TIC:\\$Revision: 1.13 $\" 160 ")), computeSignonCode(this.screenName.f(), this.password.f()));
			sendCommand(fmt);
		}

		private void sendInitDone()
		{
			sendCommand(j2cs.ipi51f.a("toc_init_done"));
		}

		/// <summary>
		/// The text before the first ':' selects the handler. Unknown keywords and empty payloads
		/// are ignored.
		/// </summary>
		private void handleData(byte[] data)
		{
			j2cs.ipi51f sdata = new j2cs.ipi51f(data);
			j2cs.ipi51m st = new j2cs.ipi51m(sdata);
			if (!st.f())
			{
				return;
			}

			j2cs.ipi51f token = st.a(j2cs.ipi51f.a(":"));
			if (token.e("SIGN_ON"))
			{
				// loggedIn must be set before a(null), because that override notifies the owner
				// only when loggedIn is true.
				this.loggedIn = true;
				a((ipi51aa)null);
			}
			else if (token.e("NICK"))
			{
				if (st.f())
				{
					this.displayName = parseField(st.d());
				}
			}
			else if (token.e("CONFIG2"))
			{
				handleConfig(st.a(j2cs.ipi51f.a("")));
			}
			else if (token.e("IM_IN2"))
			{
				handleIMIn(st);
			}
			else if (token.e("UPDATE_BUDDY2"))
			{
				handleUpdateBuddy(st);
			}
			else if (token.e("GOTO_URL"))
			{
				handleGotoURL(st);
			}
			else if (token.e("EVILED"))
			{
				handleEvilNotify(st);
			}
			else if (token.e("ERROR"))
			{
				handleError(st);
			}
		}

		/// <summary>
		/// The array is sized by the line count, which bounds num, since each line adds at most one
		/// entry. A "g" line sets the group for the "b" lines after it. For example, g:Friends,
		/// b:user1, b:user2, done yields two buddy entries in Friends.
		/// </summary>
		private void handleConfig(j2cs.ipi51f buds)
		{
			j2cs.ipi51m st = new j2cs.ipi51m(buds, j2cs.ipi51f.a("\n"));
			ipi51ag[] bl = new ipi51ag[st.e()];
			j2cs.ipi51m setting;
			j2cs.ipi51f s1;
			j2cs.ipi51f s2;
			j2cs.ipi51f s3 = j2cs.ipi51f.a("");
			int num = 0;
			while (st.f())
			{
				setting = new j2cs.ipi51m(st.a(j2cs.ipi51f.a("\n")), j2cs.ipi51f.a(":"), false);
				s1 = setting.d();
				// Only the "done" line publishes the collected entries, ends the login wait and
				// notifies the owner. Without it, entries keep their old contents.
				if (s1.e("done"))
				{
					this.stepDone = true;
					this.entries = new ipi51ag[num];
					j2cs.ipi51v.a(bl, 0, this.entries, 0, num);
					n();
				}
				else
				{
					s2 = setting.d();
					if (s1.e("m"))
					{
						int mode = Int32.Parse(j2cs.ipi51f.a(s2));
						// Wire modes 1..5 become 0..4. Values out of range leave pdMode unchanged.
						this.pdMode = (0 < mode && mode < 6) ? mode - 1 : this.pdMode;
					}
					else if (s1.e("p"))
					{
						bl[num++] = new ipi51ag(ENTRY_PERMIT, s2, j2cs.ipi51f.a(""));
					}
					else if (s1.e("d"))
					{
						bl[num++] = new ipi51ag(ENTRY_DENY, s2, j2cs.ipi51f.a(""));
					}
					else if (s1.e("g"))
					{
						s3 = s2;
					}
					else if (s1.e("b"))
					{
						bl[num++] = new ipi51ag(ENTRY_BUDDY, s2, s3);
					}
				}
			}
		}

		/// <summary>
		/// Reads the sender, skips two fields, then takes the message. A missing field drops the
		/// message silently.
		/// </summary>
		private void handleIMIn(j2cs.ipi51m st)
		{
			if (!st.f())
			{
				return;
			}

			j2cs.ipi51f name = st.d();
			if (!st.f())
			{
				return;
			}

			st.d();
			if (!st.f())
			{
				return;
			}

			st.d();
			if (!st.f())
			{
				return;
			}

			j2cs.ipi51j tempIM = new j2cs.ipi51j(j2cs.ipi51f.a(st.d()));
			// The remaining tokens are rejoined with ':', so a message containing colons arrives
			// whole.
			while (st.f())
			{
				tempIM.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(":"), st.d())));
			}

			// The auto-reply goes out before the owner is notified and carries the "auto" flag.
			if (this.awayEnabled)
			{
				sendCommand(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a("toc2_send_im "), normalizeName(name)), j2cs.ipi51f.a(" \"")), this.awayMessage), j2cs.ipi51f.a("\" auto")));
			}

			d(name, tempIM.h());
		}

		/// <summary>
		/// Expects six fields. A missing or bad field turns into error 608. The online flag is true
		/// only for "T".
		/// </summary>
		private void handleUpdateBuddy(j2cs.ipi51m st)
		{
			try
			{
				j2cs.ipi51f userName = st.d();
				j2cs.ipi51f online = st.d();
				j2cs.ipi51f evilLev = st.d();
				j2cs.ipi51f signInTime = st.d();
				j2cs.ipi51f idleTime = st.d();
				j2cs.ipi51f userStatus = st.d();
				a(userName, online.c("T"), evilLev, signInTime, idleTime, userStatus);
			}
			catch (Exception)
			{
				throw new ipi51ah(608);
			}
		}

		/// <summary>
		/// The first field is skipped and the second becomes the path for setInfoUrl.
		/// </summary>
		private void handleGotoURL(j2cs.ipi51m st)
		{
			if (!st.f())
			{
				return;
			}

			st.d();
			if (!st.f())
			{
				return;
			}

			j2cs.ipi51f url_s = st.d();
			setInfoUrl(url_s);
		}

		private void handleEvilNotify(j2cs.ipi51m st)
		{
			if (!st.f())
			{
				return;
			}

			// Parsed as a 64-bit value, then narrowed to int. The sender name is optional and
			// stays empty when absent.
			int level = (int)Int64.Parse(j2cs.ipi51f.a(st.d()));
			this.warnLevel = level;
			j2cs.ipi51f name = j2cs.ipi51f.a("");
			if (st.f())
			{
				name = st.d();
			}

			b(level, name);
		}

		/// <summary>
		/// The code and optional argument are mapped to text. Code 901 also marks the info request
		/// as answered with an empty result.
		/// </summary>
		private void handleError(j2cs.ipi51m st)
		{
			int intArg = Int32.Parse(j2cs.ipi51f.a(st.a(j2cs.ipi51f.a(":"))));
			j2cs.ipi51f arg = j2cs.ipi51f.a("");
			j2cs.ipi51f desc = j2cs.ipi51f.a("");
			if (st.f())
			{
				arg = st.d();
			}

			// Storing the error in b, after this switch, ends j()'s wait and makes the
			// notification methods skip the owner until b is cleared.
			switch (intArg)
			{
				case 901:
					this.infoResult = j2cs.ipi51f.a("");
					this.infoReceived = true;
					desc = j2cs.ipi51f.a(arg, j2cs.ipi51f.a(" not currently available."));
					break;
				case 902:
					desc = j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a("Warning of "), arg), j2cs.ipi51f.a(" not currently available."));
					break;
				case 903:
					desc = j2cs.ipi51f.a("A message has been dropped, you are exceeding the server speed limit.");
					break;
				case 904:
					desc = j2cs.ipi51f.a("You have been signed off because you have logged in somewhere else.");
					break;
				case 950:
					desc = j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a("Chat in "), arg), j2cs.ipi51f.a(" is unvailable."));
					break;
				case 960:
					desc = j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a("You are sending messages too fast to "), arg), j2cs.ipi51f.a("."));
					break;
				case 961:
					desc = j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a("You missed a message from "), arg), j2cs.ipi51f.a(" because it was too big."));
					break;
				case 962:
					desc = j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a("You missed a message from "), arg), j2cs.ipi51f.a(" because it was sent too fast."));
					break;
				case 970:
					desc = j2cs.ipi51f.a("Failure.");
					break;
				case 971:
					desc = j2cs.ipi51f.a("Too many matches.");
					break;
				case 972:
					desc = j2cs.ipi51f.a("Need more qualifiers.");
					break;
				case 973:
					desc = j2cs.ipi51f.a("Directory service temporarily not available.");
					break;
				case 974:
					desc = j2cs.ipi51f.a("Email lookup restricted.");
					break;
				case 975:
					desc = j2cs.ipi51f.a("Keyword ignored.");
					break;
				case 976:
					desc = j2cs.ipi51f.a("No keywords.");
					break;
				case 977:
					desc = j2cs.ipi51f.a("Language not supported.");
					break;
				case 978:
					desc = j2cs.ipi51f.a("Country not supported.");
					break;
				case 979:
					desc = j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a("Failure unknown "), arg), j2cs.ipi51f.a("."));
					break;
				case 980:
					desc = j2cs.ipi51f.a("Incorrect screen name or password.");
					break;
				case 981:
					desc = j2cs.ipi51f.a("The service is temporarily unavailable.");
					break;
				case 982:
					desc = j2cs.ipi51f.a("Your warning level is currently too high to sign on.");
					break;
				case 983:
					desc = j2cs.ipi51f.a("You have been connecting and disconnecting too frequently.  Wait 10 minutes and try again.  If you continue to try, you will need to wait even longer.");
					break;
				case 989:
					desc = j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a("An unknown signon error has occured "), arg), j2cs.ipi51f.a("."));
					break;
				default:
					desc = j2cs.ipi51f.a("No description available.");
					break;
			}

			((ipi51a)this).b = new ipi51aa(intArg, desc);
		}

		/// <summary>
		/// Three phases: an urgent chunk sets up a 5-byte header read. The header supplies the
		/// frame type in byte 0 and the payload length in bytes 3 and 4. The payload is then
		/// reported, dispatched by type, and the receiver returns to the default delimiter.
		/// </summary>
		public override void a(byte[] data, bool urgent)
		{
			try
			{
				((ipi51a)this).b = null;
				if (urgent)
				{
					this.readingHeader = true;
					setReceiveMode(ipi51h.j, 5);
				}
				else if (this.readingHeader)
				{
					this.readingHeader = false;
					this.frameType = data[0];
					// For example, bytes 3 and 4 of 0x01 and 0x2C give a payload length of 300.
					int payLoadLength = ((data[3] & 0xFF) * 256) + (data[4] & 0xFF);
					setReceiveMode(ipi51h.j, payLoadLength);
				}
				else
				{
					a(0, new j2cs.ipi51f(data));
					switch (this.frameType)
					{
						case 1:
							this.stepDone = true;
							break;
						case 2:
							handleData(data);
							break;
					}

					// Restored after every payload, whatever the frame type.
					setReceiveMode(s_defaultDelimiter, 8192);
				}
			}
			catch (ipi51aa e)
			{
				// b is cleared on entry, so this keeps only the first error raised while handling
				// this chunk.
				if (((ipi51a)this).b == null)
				{
					((ipi51a)this).b = e;
				}
			}
		}

		/// <summary>
		/// base.f is switched off while the delimiter and size change, then back on.
		/// </summary>
		private void setReceiveMode(byte[] delimiter, int size)
		{
			base.f(false);
			base.g(delimiter);
			q(size);
			base.f(true);
		}

		/// <summary>
		/// Forwards the first length bytes as a type-1 message. Received payloads use type 0 and
		/// login status uses type 2.
		/// </summary>
		public override void a(int length, byte[] data)
		{
			j2cs.ipi51f toReturn = new j2cs.ipi51f(data, 0, length);
			a(1, toReturn);
		}

		/// <summary>
		/// The notification methods below forward to the owner only when one is set and no error is
		/// pending in b.
		/// </summary>
		public void d(j2cs.ipi51f userName, j2cs.ipi51f message)
		{
			if (this.owner != null && ((ipi51a)this).b == null)
			{
				this.owner.a(userName, message);
			}
		}

		public void a(j2cs.ipi51f userName, bool onlineStatus, j2cs.ipi51f evilLevel, j2cs.ipi51f signInTime, j2cs.ipi51f idleTime, j2cs.ipi51f userStatus)
		{
			if (this.owner != null && ((ipi51a)this).b == null)
			{
				this.owner.a(userName, onlineStatus, evilLevel, signInTime, idleTime, userStatus);
			}
		}

		public void n()
		{
			if (this.owner != null && ((ipi51a)this).b == null)
			{
				this.owner.a();
			}
		}

		public void a(int type, j2cs.ipi51f message)
		{
			if (this.owner != null && ((ipi51a)this).b == null)
			{
				this.owner.d(type, message);
			}
		}

		public void b(int level, j2cs.ipi51f userName)
		{
			if (this.owner != null && ((ipi51a)this).b == null)
			{
				this.owner.e(level, userName);
			}
		}

		/// <summary>
		/// Always sets stepDone so a login wait can end. The owner hears of it only after login:
		/// error code and text, or 0 "OK" when e is null.
		/// </summary>
		public override void a(ipi51aa e)
		{
			this.stepDone = true;
			if (this.owner != null && this.loggedIn)
			{
				if (e != null)
				{
					this.owner.a(e.d(), e.a());
				}
				else
				{
					this.owner.a(0, j2cs.ipi51f.a("OK"));
				}
			}
		}

		/// <summary>
		/// Code 700 is reported as 0 "OK", like a null error. loggedIn is cleared only on the path
		/// that notified the owner.
		/// </summary>
		public override void b(ipi51aa e)
		{
			this.stepDone = true;
			if (this.owner != null && this.loggedIn)
			{
				if ((e != null) && (e.d() != 700))
				{
					this.owner.b(e.d(), e.a());
				}
				else
				{
					this.owner.b(0, j2cs.ipi51f.a("OK"));
				}

				this.loggedIn = false;
			}
		}

		/// <summary>
		/// Joins the current host, port and path as host:port/path, for example h:5190/x, and marks
		/// the info request as answered.
		/// </summary>
		private void setInfoUrl(j2cs.ipi51f rest)
		{
			this.infoReceived = true;
			this.infoResult = j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(""), a0()), j2cs.ipi51f.a(":")), j2cs.ipi51f.a(j2cs.ipi51f.a((object)(long)aq()))), j2cs.ipi51f.a("/")), rest);
		}
	}
}
