/*
 * Turns a numeric error code into an exception that can report a readable message and an outward
 * error code, which may differ from the raw one. The integer constants name the codes.
 * resolve_error runs the errorcode field through one switch to fill both message and
 * storederrorcode. errorCode and getFullMessage each call resolve_error lazily, only while their
 * cached result still looks unset. The Message property builds the System.Exception text from
 * getFullMessage and the context field. Because of that caching, errorcode has to be assigned
 * before either accessor is first used, or resolve_error has to be called again afterward.
 */
namespace nsoftware.core {

  /// <summary>
  /// Exception subclass whose whole state is four fields: the raw errorcode, the resolved
  /// storederrorcode, and the message and context values. Everything else is constant tables plus
  /// the lookup that fills those fields from errorcode.
  /// </summary>
  internal class ipi51aa : System.Exception {

    /// <summary>
    /// ERROR_IPWORKS_BASE and ERROR_IPPORT_XML_BASE further down both hold 10000, so anywhere a
    /// value is compared the two are interchangeable.
    /// </summary>
    public const int ERROR_IPWORKS_BASE = 10000;
    /// <summary>
    /// The codes 10270 to 10284, plus 10143, are matched by literal numbers near the end of
    /// resolve_error, not by these names. If you renumber one of them here, its message stays
    /// attached to the old number, and the new value falls to the default text.
    /// </summary>
    public const int ERROR_IPWORKS_SSL = 10270;
    public const int IPPORT_ERROR_SSL_READ_ERROR = 10271;
    public const int IPPORT_ERROR_SSL_WRITE_ERROR = 10272;
    public const int IPPORT_ERROR_SSL_IO_TIMEOUT = 10273;
    public const int IPPORT_ERROR_SSL_BAD_RECORD = 10274;
    public const int IPPORT_ERROR_SSL_PROTOCOL_ERROR = 10275;
    public const int IPPORT_ERROR_SSL_NO_CIPHER = 10276;
    public const int IPPORT_ERROR_SSL_INIT_FAILED = 10283;
    public const int IPPORT_ERROR_SSL_INTERNAL_ERROR = 10284;
    public const int IPPORT_ERROR_CONNECTION_CLOSED = 10143;
    public const int ERROR_IPPORT_SSL_ALREADY_SECURE = 10279;
    public const int ERROR_IPPORT_SSL_NOT_SECURE = 10280;


    public const int ERROR_SERVER_BASE = 12000;
    /// <summary>
    /// These three codes, like E_SERVER_CLOSED below, are matched in resolve_error by name, so
    /// changing a value here moves its message along with it. The new value must still differ from
    /// every literal case label in that switch, because C# rejects duplicate case labels at compile
    /// time.
    /// </summary>
    public const int ERROR_IPPORT_CHANGE_SSL = 13000;
    public const int ERROR_IPPORT_ALREADY_SECURE = 13001;
    public const int ERROR_IPPORT_SSL_HANDSHAKE_INCOMPLETE = 13002;
    internal const int E_SERVER_CLOSED = 32000;


    /// <summary>
    /// From here most codes are small values that resolve_error matches by literal number. The text
    /// chosen depends on the number alone. So constants that share a value always receive the same
    /// message and the same stored code, whatever their names say.
    /// </summary>
    public const int E_RESOLVE_FAILED = 100;
    public const int E_ALREADY_CONNECTED = 101;
    public const int E_ALREADY_CONNECTING = 102;
    public const int E_ALREADY_ACTIVE = 104;
    public const int E_CANT_CHANGE_LOCALPORT = 106;
    public const int E_CANT_CHANGE_LOCALHOST = 112;
    public const int E_BAD_PORT = 116;
    public const int IPPORT_ERROR_PROTOCOL = 301;
    public const int E_TIMEOUT = 201;
    public const int E_INVALID_REMOTEHOST = 135;
    public const int E_CANT_CHANGE_USECONNECTION = 117;
    public const int E_CANT_CHANGE_SHARELOCALPORT = 113;
    public const int IPPORT_ERROR_MUST_BE_ACTIVE = 109;
    public const int IPPORT_ERROR_EXCEPTIONS = 302;
    public const int IPPORT_ERROR_BAD_ADDRESS = 303;
    public const int IPPORT_ERROR_BAD_ACTION = 304;
    /// <summary>
    /// E_NO_GUI and E_GUI_UNAVAILABLE both equal 600 and therefore reach the single case 600 in
    /// resolve_error.
    /// </summary>
    public const int E_NO_GUI = 600;
    public const int E_GUI_UNAVAILABLE = 600;
    public const int E_PLATFORM_ERROR = 700;
    public const int E_PLATFORM_UNSUPPORTED = 701;
    public const int E_NOT_AVAILABLE = 702;
    /// <summary>
    /// Firewall codes 501 to 508 each get their own message in resolve_error. For every one of them
    /// the stored code is then replaced by E_GENERIC, so errorCode returns 118 for any of them.
    /// Code 118 itself keeps 118 and has a separate message.
    /// </summary>
    internal const int ERROR_FIREWALL_BASE = 500;
    public const int E_GENERIC = 118;
    internal const int ERROR_FIREWALL_CANT_CHANGE_TYPE = 501;
    internal const int ERROR_FIREWALL_CANT_CHANGE_SERVER = 502;
    internal const int ERROR_FIREWALL_CANT_CHANGE_PORT = 503;
    internal const int ERROR_FIREWALL_CANT_CHANGE_USER = 504;
    internal const int ERROR_FIREWALL_CANT_CHANGE_PASSWORD = 505;
    internal const int ERROR_FIREWALL_CANT_CHANGE_AUTHORIZATION = 506;
    internal const int ERROR_FIREWALL_CANT_CHANGE_DATA = 507;
    internal const int ERROR_FIREWALL_PROTOCOL = 508;
    /// <summary>
    /// IPPORT_ERROR_CANT_CHANGE_LOCALHOST, 1119, is also the outward code that resolve_error stores
    /// in place of the internal code 2119.
    /// </summary>
    internal const int ERROR_TCPCLIENT_BASE = 1000;
    public const int IPPORT_ERROR_ALREADY_CONNECTING = 1105;
    public const int IPPORT_ERROR_NOT_CONNECTED = 1117;
    public const int IPPORT_ERROR_CONNECT_FAILED = 1118;
    public const int IPPORT_ERROR_CANT_CHANGE_LOCALHOST = 1119;
    public const int IPPORT_ERROR_CONNECTION_DROPPED = 1120;
    /// <summary>
    /// resolve_error reports the internal codes 2104, 2106, 2112 and 2119 outward as 104, 106, 112
    /// and 1119, while each keeps its own message. For example, errorcode 2106 yields the LocalPort
    /// text with storederrorcode 106.
    /// </summary>
    internal const int ERROR_FTP_BASE = 2000;
    internal const int IPPORT_ERROR_FTP_PROTOCOL_ERROR = 2104;
    internal const int IPPORT_ERROR_FTP_SEND_FILE = 2106;
    internal const int IPPORT_ERROR_FTP_OTHER = 2112;
    internal const int IPPORT_ERROR_FTP_BUSY = 2119;
    /// <summary>
    /// These four share two values. 114 is both IPPORT_ERROR_FTP_LOCAL_FILE and
    /// IPPORT_ERROR_FIREWALL_NOT_SUPPORTED, and 115 is both IPPORT_ERROR_FTP_PORT_ERROR and
    /// IPPORT_ERROR_FIREWALL_BUSY. Each pair therefore resolves through one case and one message.
    /// </summary>
    public const int IPPORT_ERROR_FTP_LOCAL_FILE = 114;
    public const int IPPORT_ERROR_FTP_PORT_ERROR = 115;
    public const int IPPORT_ERROR_FIREWALL_NOT_SUPPORTED = 114;
    public const int IPPORT_ERROR_FIREWALL_BUSY = 115;

    /// <summary>
    /// resolve_error reports the internal codes 3104, 3106, 3109 and 3112 outward as 104, 106, 109
    /// and 112. These are the same outward codes produced for 2104, 2106 and 2112, so the stored
    /// code alone does not tell these sources apart.
    /// </summary>
    internal const int ERROR_SMTP_BASE = 3000;
    internal const int IPPORT_ERROR_SMTP_PROTOCOL_ERROR = 3104;
    internal const int IPPORT_ERROR_SMTP_COMMUNICATION_ERROR = 3112;
    internal const int IPPORT_ERROR_SMTP_ALREADY_ACTIVE = 3106;
    internal const int IPPORT_ERROR_SMTP_BUSY = 3109;
    internal const int ERROR_TELNET_BASE = 4000;
    public const int IPPORT_ERROR_TELNET_TOO_LARGE = 191;
    public const int IPPORT_ERROR_TELNET_IMPL_ERR = 4001;
    public const int IPPORT_ERROR_TELNET_CONNECTION_CLOSED = 161;
    public const int IPPORT_ERROR_TELNET_NO_DISPLAY_FUNC = 162;
    public const int IPPORT_ERROR_TELNET_INCOMPLETE_COMMAND = 164;
    public const int IPPORT_ERROR_TELNET_NOT_OPTION = 165;
    public const int IPPORT_ERROR_TELNET_WRONG_SIDE = 166;
    public const int IPPORT_ERROR_TELNET_NOT_COMMAND = 171;
    public const int IPPORT_ERROR_TELNET_BAD_PARAMETER = 172;
    public const int IPPORT_ERROR_TELNET_OPERATION_FAILED = 173;
    public const int IPPORT_ERROR_TELNET_CANT_TOGGLE = 174;
    public const int IPPORT_ERROR_TELNET_TOGGLE_MISMATCH = 181;
    public const int IPPORT_ERROR_TELNET_TOGGLE_STOPPED = 182;
    public const int IPPORT_ERROR_TELNET_TOGGLE_LOCAL = 183;
    public const int IPPORT_ERROR_TELNET_TOGGLE_REMOTE = 184;
    public const int IPPORT_ERROR_TELNET_BAD_LINEMODE = 185;
    public const int IPPORT_ERROR_TELNET_IN_LINEMODE = 186;
    public const int IPPORT_ERROR_TELNET_NO_RESPONSE = 187;
    /// <summary>
    /// ERROR_IPPORT_FROM_REQUIRED and E_FORM_CANT_READ both equal 127, which is also the code that
    /// resolve_error stores for the internal value 8127.
    /// </summary>
    public const int ERROR_IPPORT_FROM_REQUIRED = 127;
    public const int ERROR_IPPORT_CONNECTION_SEND = 107;
    public const int ERROR_IPPORT_CONNECTION_RECEIVE = 108;
    public const int IPPORT_ERROR_INVALID_SEQUENCE = 105;
    public const int IPPORT_ERROR_QUEUE_FULL = 131;
    public const int ERROR_UDPP_INTERFACE_NOT_FOUND = 321;
    public const int E_IGMP_ALREADY_JOINED = 322;
    public const int E_IGMP_NOT_JOINED = 323;
    public const int E_MCAST_INTERFACE_NOT_FOUND = 324;
    /// <summary>
    /// Codes 5001 and 5002 are matched by literal value, and since their cases do not reassign
    /// storederrorcode they keep their raw number as the outward code.
    /// </summary>
    internal const int ERROR_IPDAEMON_BASE = 5000;
    public const int ERROR_IPDAEMON_NOT_EXIST = 5001;
    public const int ERROR_IPDAEMON_NOT_LISTENING = 5002;
    public const int IPPORT_ERROR_NET_CLASS = 151;
    public const int IPPORT_ERROR_NET_ADDRESS = 152;
    /// <summary>
    /// IPPORT_ERROR_NET_NO_DATA and IPPORT_ERROR_NET_ERROR share 153 and so resolve to one message.
    /// </summary>
    public const int IPPORT_ERROR_NET_NO_DATA = 153;
    public const int IPPORT_ERROR_NET_ERROR = 153;
    public const int IPPORT_ERROR_NET_NAME_SERVER_ERROR = 154;
    public const int IPPORT_ERROR_NOT_IMPLEMENTED = 1;
    public const int IPPORT_ERROR_FILE_CREATE = 3;
    public const int IPPORT_ERROR_FILE_OPEN = 4;
    public const int IPPORT_ERROR_FILE_READ = 5;
    public const int IPPORT_ERROR_FILE_WRITE = 6;
    public const int IPPORT_ERROR_FILE_MODE = 7;
    public const int IPPORT_ERROR_FILE_RENAME = 8;
    public const int IPPORT_ERROR_PAGER_ADDRESS = 141;
    public const int IPPORT_ERROR_PAGER_PROTOCOL_ERROR = 142;
    public const int IPPORT_ERROR_PAGER_BUSY = 143;
    public const int IPPORT_ERROR_PAGER_COMMUNICATION_ERROR = 144;
    public const int ERROR_IPPORT_SERVER_NOT_SPECIFIED = 145;
    public const int IPPORT_ERROR_PAGER_ID_NOT_SPECIFIED = 146;
    public const int E_EMPTY_MESSAGE = 147;
    public const int IPPORT_ERROR_ENCODING = 445;
    public const int IPPORT_ERROR_DECODING = 446;
    public const int IPPORT_ERROR_NO_MORE_DATA = 447;


    /// <summary>
    /// resolve_error stores the internal codes 6301 to 6304 as 301 to 304. Those are the values of
    /// IPPORT_ERROR_INVALID_INDEX, IPPORT_ERROR_PARAMETER_OUT_OF_RANGE, IPPORT_ERROR_BAD_IP and
    /// IPPORT_ERROR_BAD_ATTRIBUTE. The messages still come from the 63xx cases, not from the 30x
    /// cases.
    /// </summary>
    internal const int ERROR_SNMP_BASE = 6000;
    public const int IPPORT_ERROR_ENCODE = 307;
    /// <summary>
    /// This constant shares 301 with IPPORT_ERROR_PROTOCOL above. Likewise, 302 to 307 in this
    /// block repeat values of IPPORT_ERROR_EXCEPTIONS, IPPORT_ERROR_BAD_ADDRESS,
    /// IPPORT_ERROR_BAD_ACTION, IPPORT_ERROR_INVALID_ACTION, IPPORT_ERROR_ACTION_NOT_SUPPORTED and
    /// IPPORT_ERROR_MAILBOX_REQUIRED. Every constant with one of these values resolves through the
    /// same case.
    /// </summary>
    public const int IPPORT_ERROR_INVALID_INDEX = 301;

    public const int IPPORT_ERROR_PARAMETER_OUT_OF_RANGE = 302;
    public const int IPPORT_ERROR_BAD_IP = 303;
    public const int IPPORT_ERROR_BAD_ATTRIBUTE = 304;
    public const int IPPORT_ERROR_UNSUPPORTED_VERSION = 305;

    public const int IPPORT_ERROR_UNKNOWN_PDU = 306;
    internal const int ERROR_SNMP_PARAMETER_OUT_OF_RANGE = 6302;
    internal const int ERROR_SNMP_BAD_IP = 6303;
    internal const int ERROR_SNMP_INVALID_ACTION = 6304;
    internal const int ERROR_SNMP_INVALID_INDEX = 6301;


    internal const int ERROR_POP3_BASE = 7000;

    public const int IPPORT_ERROR_EMPTY_MAILBOX = 331;
    public const int IPPORT_ERROR_NO_MAILBOX = 332;
    public const int IPPORT_ERROR_INVALID_MSGID = 333;
    public const int IPPORT_ERROR_MIME_ENCODING = 334;
    public const int IPPORT_ERROR_DECODE_FILE = 335;
    public const int IPPORT_ERROR_MIME_DECODING = 336;
    /// <summary>
    /// resolve_error stores this value, 7301, as 301. That is the same outward code produced for
    /// ERROR_SNMP_INVALID_INDEX, although the two raw codes are distinct.
    /// </summary>
    internal const int IPPORT_ERROR_INDEX_OUT_OF_RANGE = 7301;
    public const int IPPORT_ERROR_NO_DELETED_MESSAGES = 311;
    public const int IPPORT_ERROR_PART_NOT_ATTACHMENT = 312;
    public const int IPPORT_ERROR_BAD_PARTIDX = 313;
    public const int IPPORT_ERROR_NO_PART_SPECIFIED = 314;
    public const int IPPORT_ERROR_MESSAGE_SET_EMPTY = 315;
    public const int IPPORT_ERROR_NO_SELECTED_MAILBOX = 316;
    public const int IPPORT_ERROR_MIME_BAD_PARTIDX = 280;
    public const int IPPORT_ERROR_MIME_UNKNOWN_TYPE = 281;
    public const int IPPORT_ERROR_MIME_NO_BOUNDARY = 282;
    public const int IPPORT_ERROR_MIME_NO_FILE = 283;
    public const int IPPORT_ERROR_MIME_BUSY = 284;
    public const int IPPORT_ERROR_MIME_TEMP_FILE = 285;
    public const int IPPORT_ERROR_MIME_CANT_READ_MESSAGE = 286;
    public const int IPPORT_ERROR_MIME_ENCODE_FAILED = 287;
    public const int IPPORT_ERROR_MIME_DECODE_FAILED = 289;

    internal const int ERROR_NNTP_BASE = 8000;
    public const int E_INVALID_FILE_INDEX = 122;
    public const int E_INVALID_FORM_INDEX = 123;
    public const int ERROR_INVALID_FORM_ACTION = 124;
    public const int E_INVALID_FORM_ENCTYPE = 125;
    public const int IPPORT_ERROR_INVALID_FORM_METHOD = 126;

    public const int E_FORM_CANT_READ = 127;
    public const int E_FORM_CANT_WRITE = 128;
    public const int IPPORT_ERROR_FORM_CANT_OPEN = 129;
    public const int IPPORT_ERROR_FILE_REQUIRED_FOR_POST = 130;

    /// <summary>
    /// This is the internal counterpart of 127: resolve_error gives it its own file message and
    /// then stores 127 as the outward code.
    /// </summary>
    internal const int IPPORT_ERROR_INVALID_FILE_INDEX = 8127;


    public const int IPPORT_ERROR_NOT_POSTING_NEWS = 530;
    public const int IPPORT_ERROR_INVALID_NEWSGROUP = 531;
    public const int IPPORT_ERROR_SENDER_REQUIRED = 532;
    public const int IPPORT_ERROR_CONNECTION_ID_OUT_OF_RANGE = 125;

    internal const int ERROR_IPWORKSIM_BASE = 9000;
    public const int IPPORT_ERROR_INVALID_ACTION = 305;
    public const int IPPORT_ERROR_ACTION_NOT_SUPPORTED = 306;
    public const int IPPORT_ERROR_MAILBOX_REQUIRED = 307;
    public const int IPPORT_ERROR_NOT_AUTHENTICATED = 309;
    /// <summary>
    /// IPPORT_ERROR_BAD_PART_ID and IPPORT_ERROR_NO_DELETED_MESSAGES both equal 311, so they share
    /// case 311.
    /// </summary>
    public const int IPPORT_ERROR_BAD_PART_ID = 311;
    public const int IPPORT_ERROR_BAD_PART_IDX = 310;

    public const int ERROR_DNS_QUERY_UNRECOGNIZED = 344;
    public const int ERROR_DNS_QUERY_INVALID = 345;
    /// <summary>
    /// resolve_error stores these three as 305, 306 and 307, so errorCode returns the small value
    /// even though the constants themselves are public.
    /// </summary>
    public const int ERROR_IPPORT_MSG_OUT_OF_RANGE = 9305;
    public const int IPPORT_ERROR_REMOTE_FILE_REQUIRED = 9306;
    public const int IPPORT_ERROR_FILE_INVALID = 9307;

    /// <summary>
    /// Value 9311 has no case in resolve_error. It therefore gets the default text and keeps 9311
    /// as its stored code.
    /// </summary>
    public const int E_BAD_KERBEROS_REQUEST = 9311;
    public const int ERROR_IPWORKSIM_URLSCHEME_INVALID = 158;
    public const int IPPORT_ERROR_IPWORKSIM_AUTHENTICATION = 159;

    internal const int ERROR_IPPORT_XML_BASE = 10000;
    public const int E_XML_UNBALANCED_ELEMENT_TAG = 201;
    public const int E_XML_UNKNOWN_ELEMENT_PREFIX = 202;
    public const int E_XML_UNKNOWN_ATTRIBUTE_PREFIX = 203;
    public const int E_XML_INVALID_MARKUP = 204;
    public const int E_XML_INVALID_END_STATE = 205;
    public const int E_XML_UNBALANCED_DOCUMENT = 206;
    public const int E_XPATH_INVALID = 207;
    public const int E_XPATH_ELEMENT_NOT_FOUND = 208;
    public const int IPPORT_ERROR_XML_INVALID_PATH = 209;

    public const int IPPORT_ERROR_DOM_IS_NULL = 210;
    /// <summary>
    /// 10201 is the only XML code folded down. resolve_error stores it as 201, which is also
    /// E_TIMEOUT, while raw 201 selects a different text. The XML codes 202 to 210 are matched
    /// directly and keep their value.
    /// </summary>
    internal const int IPPORT_ERROR_XML_BASE_OFFSET = 10201;

    internal const int ERROR_SOAP_BASE = 11000;
    public const int ERROR_SOAP_BUSY = 168;
    public const int E_PARAM_INDEX_OUT_OF_RANGE = 169;
    public const int ERROR_INVALID_PARAM_INDEX = 170;
    public const int ERROR_INVALID_NAMESPACE_INDEX = 171;
    public const int ERROR_SOAP_NO_METHOD = 172;
    public const int ERROR_NO_METHOD_URI = 173;

    /// <summary>
    /// resolve_error stores the internal codes 11171 to 11173 as 171 to 173. Several public
    /// constants above share those values, among them ERROR_INVALID_NAMESPACE_INDEX,
    /// ERROR_SOAP_NO_METHOD and ERROR_NO_METHOD_URI.
    /// </summary>
    internal const int ERROR_SOAP_FAULT = 11171;
    internal const int ERROR_INVALID_PARAM_DL = 11172;
    internal const int IPPORT_ERROR_CHAR_SET = 11173;

    /// <summary>
    /// The codes from here down keep their full value as the outward code, because none of their
    /// cases in resolve_error reassigns storederrorcode.
    /// </summary>
    internal const int IPPORT_ERROR_XMLDSIG_BASE = 15000;
    internal const int ERROR_XMLDSIG_ICMPPORT_ALREADY_ACTIVE = 15104;
    internal const int ERROR_XMLDSIG_ICMPPORT_NOT_ACTIVE = 15109;
    internal const int ERROR_XMLDSIG_ICMPPORT_CANT_CHANGE_PACKETSIZE = 15112;
    internal const int ERROR_XMLDSIG_ICMPPORT_MAXMESSAGE_SIZE = 15114;
    internal const int ERROR_XMLDSIG_ICMPPORT_INVALID_PACKET = 15118;
    internal const int ERROR_XMLDSIG_ICMPPORT_CANT_CHANGE_USECONNECTION = 15117;
    internal const int ERROR_XMLDSIG_ICMPPORT_MESSAGE_TOO_SHORT = 15119;

    internal const int ERROR_XMLENC_BASE = 16000;
    internal const int ERROR_XMLENC_UNREACHABLE = 16001;
    internal const int ERROR_TRACEROUTE_BASE = 17000;
    internal const int IPPORT_ERROR_TRACEROUTE_HOP_INDEX = 17159;

    internal const int IPPORT_ERROR_TRACEROUTE_BUSY = 17312;

    /// <summary>
    /// Raw code supplied by whoever raises the exception. It is the switch key in resolve_error,
    /// and no method here writes to it.
    /// </summary>
    internal int errorcode = 0;

    /// <summary>
    /// Outward code returned by errorCode. Zero means it has not been resolved yet. After
    /// resolve_error it equals errorcode unless the matching case replaced it.
    /// </summary>
    internal int storederrorcode = 0;

    /// <summary>
    /// Each call overwrites both message and storederrorcode from the current errorcode. Calling it
    /// again after errorcode changes refreshes both. For example, errorcode 3109 first stores 3109,
    /// then case 3109 sets the MCast text and replaces the stored code with 109. The method is
    /// virtual and both accessors call it through virtual dispatch, so an override changes what
    /// they return.
    /// </summary>
    public virtual void resolve_error() {
      // Copying before the switch means every case that does not assign storederrorcode leaves the
      // raw code as the outward code, the default branch included.
      storederrorcode = errorcode;
      // When adding a case, pick a value not already used as a label, including values reached
      // through the named constants. A duplicate label stops the class from compiling.
      switch (errorcode) {
        case -1:
            message = nsoftware.core.j2cs.ipi51f.a("");
            break;
        // Code 0 leaves storederrorcode at 0. errorCode therefore calls resolve_error again on
        // every call and keeps returning 0.
        case 0:
            message = nsoftware.core.j2cs.ipi51f.a("Error.");
            break;
        // The cases from here through the traceroute codes use constant names, so they follow
        // those constants' values.
        case E_SERVER_CLOSED:
            message = nsoftware.core.j2cs.ipi51f.a("Peer closed connection.");
            break;
        case ERROR_IPPORT_CHANGE_SSL:
            message = nsoftware.core.j2cs.ipi51f.a("Cannot change ssl parameters at the moment.");
            break;
        case ERROR_IPPORT_SSL_HANDSHAKE_INCOMPLETE:
            message = nsoftware.core.j2cs.ipi51f.a("Cannot conclude ssl handshake.");
            break;
        case ERROR_IPPORT_ALREADY_SECURE:
            message = nsoftware.core.j2cs.ipi51f.a("Cannot change ssl parameters at the moment.");
            break;
        case ERROR_XMLDSIG_ICMPPORT_ALREADY_ACTIVE:
            message = nsoftware.core.j2cs.ipi51f.a("ICMPPort is already Active.");
            break;
        case ERROR_XMLDSIG_ICMPPORT_NOT_ACTIVE:
            message = nsoftware.core.j2cs.ipi51f.a("ICMPPort must be Active for this operation.");
            break;
        case ERROR_XMLDSIG_ICMPPORT_CANT_CHANGE_PACKETSIZE:
            message = nsoftware.core.j2cs.ipi51f.a("Cannot change MaxPacketSize while ICMPPort is Active. ");
            break;
        case ERROR_XMLDSIG_ICMPPORT_INVALID_PACKET:
            message = nsoftware.core.j2cs.ipi51f.a("Message can't be longer than MaxMessageSize.");
            break;
        case ERROR_XMLDSIG_ICMPPORT_CANT_CHANGE_USECONNECTION:
            message = nsoftware.core.j2cs.ipi51f.a("Cannot change UseConnection option while ICMPPort is Active.");
            break;
        case ERROR_XMLDSIG_ICMPPORT_MESSAGE_TOO_SHORT:
            message = nsoftware.core.j2cs.ipi51f.a("Message too short.");
            break;
        case ERROR_XMLENC_UNREACHABLE:
            message = nsoftware.core.j2cs.ipi51f.a("Destination unreachable.");
            break;
        case IPPORT_ERROR_TRACEROUTE_HOP_INDEX:
            message = nsoftware.core.j2cs.ipi51f.a("Invalid hop index.");
            break;
        case IPPORT_ERROR_TRACEROUTE_BUSY:
            message = nsoftware.core.j2cs.ipi51f.a("Busy performing current trace.");
            break;
        // From here the labels are literal numbers. The message belongs to the number alone, and
        // every constant above holding that number receives it.
        case 100:
            message = nsoftware.core.j2cs.ipi51f.a("You cannot change the RemotePort at this time. A connection is in progress.");
            break;
        case 101:
            message = nsoftware.core.j2cs.ipi51f.a("You cannot change the RemoteHost at this time. A connection is in progress.");
            break;
        case 102:
            message = nsoftware.core.j2cs.ipi51f.a("The RemoteHost address is invalid.");
            break;
        case 1117:
            message = nsoftware.core.j2cs.ipi51f.a("You need to connect before.");
            break;
        case 104:
            message = nsoftware.core.j2cs.ipi51f.a("Already connected. If you want to reconnect, close the current connection first.");
            break;
        case 1105:
            message = nsoftware.core.j2cs.ipi51f.a("Already connecting. If you want to reconnect, close the current connection first.");
            break;
        case 106:
            message = nsoftware.core.j2cs.ipi51f.a("You cannot change the LocalPort at this time. A connection is in progress.");
            break;
        case 1119:
            message = nsoftware.core.j2cs.ipi51f.a("You cannot change the LocalHost at this time. A connection is in progress.");
            break;
        case 1120:
            message = nsoftware.core.j2cs.ipi51f.a("Connection dropped by remote host.");
            break;
        case 112:
            message = nsoftware.core.j2cs.ipi51f.a("You cannot change MaxLineLength at this time. A connection is in progress.");
            break;
        case 116:
            message = nsoftware.core.j2cs.ipi51f.a("RemotePort cannot be zero. Please specify a valid service port number.");
            break;
        case 301:
            message = nsoftware.core.j2cs.ipi51f.a("Interrupted.");
            break;
        case 201:
            message = nsoftware.core.j2cs.ipi51f.a("Time out.");
            break;
        case 135:
            message = nsoftware.core.j2cs.ipi51f.a("Operation would block.");
            break;
        case 302:
            message = nsoftware.core.j2cs.ipi51f.a("Can't open attached file.");
            break;
        case 600:
            message = nsoftware.core.j2cs.ipi51f.a("GUI processing is impossible in the current environment.");
            break;
        // After this message is chosen, the stored code becomes E_GENERIC. errorCode then returns
        // 118 while the text still names the firewall setting involved.
        case 501:
            message = nsoftware.core.j2cs.ipi51f.a("You cannot change the firewallType at this time. A connection is in progress.");
            storederrorcode = E_GENERIC;
            break;
        case 503:
            message = nsoftware.core.j2cs.ipi51f.a("You cannot change the firewallPort at this time. A connection is in progress.");
            storederrorcode = E_GENERIC;
            break;
        case 502:
            message = nsoftware.core.j2cs.ipi51f.a("You cannot change the firewallServer at this time. A connection is in progress.");
            storederrorcode = E_GENERIC;
            break;
        case 504:
            message = nsoftware.core.j2cs.ipi51f.a("You cannot change the firewallUser at this time. A connection is in progress.");
            storederrorcode = E_GENERIC;
            break;
        case 505:
            message = nsoftware.core.j2cs.ipi51f.a("You cannot change the firewallPassword at this time. A connection is in progress.");
            storederrorcode = E_GENERIC;
            break;
        case 506:
            message = nsoftware.core.j2cs.ipi51f.a("You cannot change the firewallAuthorization at this time. A connection is in progress.");
            storederrorcode = E_GENERIC;
            break;
        case 507:
            message = nsoftware.core.j2cs.ipi51f.a("You cannot change the firewallData at this time. A connection is in progress.");
            storederrorcode = E_GENERIC;
            break;
        case 508:
            message = nsoftware.core.j2cs.ipi51f.a("Firewall protocol error.");
            storederrorcode = E_GENERIC;
            break;
        // Raw 118 keeps 118 as its stored code. It is also the outward code for 501 to 508, but
        // with its own shorter text.
        case 118:
            message = nsoftware.core.j2cs.ipi51f.a("Firewall error.");
            break;
        case 113:
            message = nsoftware.core.j2cs.ipi51f.a("Cannot change ShareLocalPort option while the control is Active.");
            break;
        case 117:
            message = nsoftware.core.j2cs.ipi51f.a("Cannot change UseConnection option while the control is Active.");
            break;
        case 109:
            message = nsoftware.core.j2cs.ipi51f.a("UDPPort must be active for this operation.");
            break;
        // The stored code becomes E_ALREADY_ACTIVE, 104. Raw errorcode 104 selects a different
        // text, so the message cannot be rebuilt from the stored code.
        case 2104:
            message = nsoftware.core.j2cs.ipi51f.a("Already active.");
            storederrorcode = E_ALREADY_ACTIVE;
            break;
        case 114:
            message = nsoftware.core.j2cs.ipi51f.a("You cannot change the RemoteHost when UseConnection is set and UDPPort is active.");
            break;
        case 115:
            message = nsoftware.core.j2cs.ipi51f.a("You cannot change the RemotePort when UseConnection is set and UDPPort is active.");
            break;
        // This one is stored as 1119, not 112, unlike the neighbouring LocalHost and MaxPacketSize
        // cases below.
        case 2119:
            message = nsoftware.core.j2cs.ipi51f.a("You cannot change the LocalHost while UDPPort is active.");
            storederrorcode = IPPORT_ERROR_CANT_CHANGE_LOCALHOST;
            break;
        case 2106:
            message = nsoftware.core.j2cs.ipi51f.a("You cannot change the LocalPort while UDPPort is active.");
            storederrorcode = E_CANT_CHANGE_LOCALPORT;
            break;
        // The stored code becomes E_CANT_CHANGE_LOCALHOST, 112, the same outward code that 3112
        // gets further down.
        case 2112:
            message = nsoftware.core.j2cs.ipi51f.a("You cannot change the MaxPacketSize while UDPPort is active.");
            storederrorcode = E_CANT_CHANGE_LOCALHOST;
            break;
        case 3104:
            message = nsoftware.core.j2cs.ipi51f.a("Already active.");
            storederrorcode = E_ALREADY_ACTIVE;
            break;
        case 3112:
            message = nsoftware.core.j2cs.ipi51f.a("You cannot change the MaxPacketSize while MCast is active.");
            storederrorcode = E_CANT_CHANGE_LOCALHOST;
            break;
        case 3106:
            message = nsoftware.core.j2cs.ipi51f.a("You cannot change the LocalPort while MCast is active.");
            storederrorcode = E_CANT_CHANGE_LOCALPORT;
            break;
        case 3109:
            message = nsoftware.core.j2cs.ipi51f.a("MCast must be active for this operation.");
            storederrorcode = IPPORT_ERROR_MUST_BE_ACTIVE;
            break;
        case 191:
            message = nsoftware.core.j2cs.ipi51f.a("SubOption string too long. Truncated.");
            break;
        case 4001:
            message = nsoftware.core.j2cs.ipi51f.a("Error in telnet protocol implementation by other side.");
            break;
        case 161:
            message = nsoftware.core.j2cs.ipi51f.a("SMTP protocol error.");
            break;
        case 164:
            message = nsoftware.core.j2cs.ipi51f.a("Please specify a sender (From).");
            break;
        case 165:
            message = nsoftware.core.j2cs.ipi51f.a("Please specify a recepient (To).");
            break;
        case 166:
            message = nsoftware.core.j2cs.ipi51f.a("Busy performing current action.");
            break;
        case 162:
            message = nsoftware.core.j2cs.ipi51f.a("Error communicating with server.");
            break;
        case 171:
            message = nsoftware.core.j2cs.ipi51f.a("POP protocol error.");
            break;
        case 172:
            message = nsoftware.core.j2cs.ipi51f.a("Error communicating with server.");
            break;
        case 173:
            message = nsoftware.core.j2cs.ipi51f.a("Please specify a valid MailServer");
            break;
        case 174:
            message = nsoftware.core.j2cs.ipi51f.a("Busy performing current action.");
            break;
        case 181:
            message = nsoftware.core.j2cs.ipi51f.a("NNTP protocol error.");
            break;
        case 182:
            message = nsoftware.core.j2cs.ipi51f.a("Error communicating with server.");
            break;
        case 183:
            message = nsoftware.core.j2cs.ipi51f.a("Please specify a valid NewsServer");
            break;
        case 184:
            message = nsoftware.core.j2cs.ipi51f.a("Please specify a sender (From).");
            break;
        case 185:
            message = nsoftware.core.j2cs.ipi51f.a("Please specify a subject (Subject).");
            break;
        case 186:
            message = nsoftware.core.j2cs.ipi51f.a("Please specify at least a newsgroup to post to (CurrentGroup or Newsgroups).");
            break;
        case 187:
            message = nsoftware.core.j2cs.ipi51f.a("Busy performing current action.");
            break;
        case 127:
            message = nsoftware.core.j2cs.ipi51f.a("Invalid connectionID.");
            break;
        case 105:
            message = nsoftware.core.j2cs.ipi51f.a("IPDaemon is already listening.");
            break;
        case 107:
            message = nsoftware.core.j2cs.ipi51f.a("Cannot change LocalPort when IPDaemon is listening.");
            break;
        case 108:
            message = nsoftware.core.j2cs.ipi51f.a("Cannot change LocalHost when IPDaemon is listening.");
            break;
        case 131:
            message = nsoftware.core.j2cs.ipi51f.a("Request queue is full.");
            break;
        case 321:
            message = nsoftware.core.j2cs.ipi51f.a("SNPP protocol error.");
            break;
        case 324:
            message = nsoftware.core.j2cs.ipi51f.a("Please specify a pagerId.");
            break;
        case 323:
            message = nsoftware.core.j2cs.ipi51f.a("Busy performing current action.");
            break;
        case 322:
            message = nsoftware.core.j2cs.ipi51f.a("Error communicating with server.");
            break;
        case 5001:
            message = nsoftware.core.j2cs.ipi51f.a("Address (All addresses) is (are) in use in this moment.");
            break;
        case 5002:
            message = nsoftware.core.j2cs.ipi51f.a("Busy performing other action.");
            break;
        case 151:
            message = nsoftware.core.j2cs.ipi51f.a("HTTP protocol error.");
            break;
        case 152:
            message = nsoftware.core.j2cs.ipi51f.a("No server specified in URL.");
            break;
        case 153:
            message = nsoftware.core.j2cs.ipi51f.a("Specified URLScheme is invalid.");
            break;
        case 154:
            message = nsoftware.core.j2cs.ipi51f.a("Busy performing other action.");
            break;
        case 7:
            message = nsoftware.core.j2cs.ipi51f.a("Please supply a filename uuencoded data.");
            break;
        case 8:
            message = nsoftware.core.j2cs.ipi51f.a("File exists and Overwrite was set to false.");
            break;
        case 4:
            message = nsoftware.core.j2cs.ipi51f.a("Can't open file.");
            break;
        case 3:
            message = nsoftware.core.j2cs.ipi51f.a("Can't create file.");
            break;
        case 5:
            message = nsoftware.core.j2cs.ipi51f.a("Can't read from file.");
            break;
        case 6:
            message = nsoftware.core.j2cs.ipi51f.a("Can't write file.");
            break;
        case 1:
            message = nsoftware.core.j2cs.ipi51f.a("Protocol error.");
            break;
        case 141:
            message = nsoftware.core.j2cs.ipi51f.a("FTP protocol error.");
            break;
        case 142:
            message = nsoftware.core.j2cs.ipi51f.a("Communication error.");
            break;
        case 143:
            message = nsoftware.core.j2cs.ipi51f.a("Busy performing current action.");
            break;
        case 144:
            message = nsoftware.core.j2cs.ipi51f.a("Local file error.");
            break;
        case 145:
            message = nsoftware.core.j2cs.ipi51f.a("Can't open LocalFile for reading.");
            break;
        case 146:
            message = nsoftware.core.j2cs.ipi51f.a("No remote file.");
            break;
        case 147:
            message = nsoftware.core.j2cs.ipi51f.a("Data interface error.");
            break;
        case 303:
            message = nsoftware.core.j2cs.ipi51f.a("Cannot open local file.");
            break;
        case 304:
            message = nsoftware.core.j2cs.ipi51f.a("Cannot write to local file.");
            break;
        case 447:
            message = nsoftware.core.j2cs.ipi51f.a("No more data.");
            break;
        case 6303:
            message = nsoftware.core.j2cs.ipi51f.a("Bad ip address.");
            storederrorcode = 303;
            break;
        case 306:
            message = nsoftware.core.j2cs.ipi51f.a("Unknown pdu type.");
            break;
        case 6304:
            message = nsoftware.core.j2cs.ipi51f.a("Invalid action code.");
            storederrorcode = 304;
            break;
        case 305:
            message = nsoftware.core.j2cs.ipi51f.a("Unsupported version.");
            break;
        case 445:
            message = nsoftware.core.j2cs.ipi51f.a("Error encoding.");
            break;
        case 446:
            message = nsoftware.core.j2cs.ipi51f.a("Error decoding.");
            break;
        // Worked case: errorcode 6302 gets this text and storederrorcode 302, so errorCode returns
        // 302. Raw errorcode 302 would instead select the attached-file text, again with 302.
        case 6302:
            message = nsoftware.core.j2cs.ipi51f.a("Value exceeds maximum number of objects allowed.");
            storederrorcode = 302;
            break;
        case 6301:
            message = nsoftware.core.j2cs.ipi51f.a("Index out of range.");
            storederrorcode = 301;
            break;
        case 331:
            message = nsoftware.core.j2cs.ipi51f.a("Bad attribute index.");
            break;
        case 332:
            message = nsoftware.core.j2cs.ipi51f.a("Attribute count too large.");
            break;
        case 333:
            message = nsoftware.core.j2cs.ipi51f.a("Invalid action code.");
            break;
        case 334:
            message = nsoftware.core.j2cs.ipi51f.a("Busy performin current action.");
            break;
        case 335:
            message = nsoftware.core.j2cs.ipi51f.a("Error in filter.");
            break;
        case 336:
            message = nsoftware.core.j2cs.ipi51f.a("Protocol error.");
            break;
        // 7301 is folded to 301, the same outward code as 6301 above, with the same text.
        case 7301:
            message = nsoftware.core.j2cs.ipi51f.a("Index out of range.");
            storederrorcode = 301;
            break;
        case 311:
            message = nsoftware.core.j2cs.ipi51f.a("");
            break;
        case 312:
            message = nsoftware.core.j2cs.ipi51f.a("Busy performing current action.");
            break;
        case 313:
            message = nsoftware.core.j2cs.ipi51f.a("Invalid Action code");
            break;
        case 314:
            message = nsoftware.core.j2cs.ipi51f.a("Please select a mailbox first.");
            break;
        case 315:
            message = nsoftware.core.j2cs.ipi51f.a("A valid PartId is required for this Action.");
            break;
        // IPPORT_ERROR_NO_SELECTED_MAILBOX is 316, so this assignment leaves storederrorcode at
        // the value already copied from errorcode.
        case 316:
            message = nsoftware.core.j2cs.ipi51f.a("MessageSet cannot be empty for this Action.");
            storederrorcode = IPPORT_ERROR_NO_SELECTED_MAILBOX;
            break;
        case 280:
            message = nsoftware.core.j2cs.ipi51f.a("Invalid PartIdx index.");
            break;
        case 281:
            message = nsoftware.core.j2cs.ipi51f.a("Unknown MIME type.");
            break;
        case 282:
            message = nsoftware.core.j2cs.ipi51f.a("No MIME-boundary found.");
            break;
        case 283:
            message = nsoftware.core.j2cs.ipi51f.a("No file given.");
            break;
        case 284:
            message = nsoftware.core.j2cs.ipi51f.a("Busy performing current action.");
            break;
        case 285:
            message = nsoftware.core.j2cs.ipi51f.a("Could not create a temporary file to decode the data.");
            break;
        case 286:
            message = nsoftware.core.j2cs.ipi51f.a("Can't read from Message file.");
            break;
        case 122:
            message = nsoftware.core.j2cs.ipi51f.a("Packet too large.");
            break;
        case 123:
            message = nsoftware.core.j2cs.ipi51f.a("Wrong response from server.");
            break;
        case 124:
            message = nsoftware.core.j2cs.ipi51f.a("Server error.");
            break;
        case 125:
            message = nsoftware.core.j2cs.ipi51f.a("Invalid server response.");
            break;
        // The stored code becomes 127, the same as raw errorcode 127, although the two raw codes
        // select different texts.
        case 8127:
            message = nsoftware.core.j2cs.ipi51f.a("Cannot open local file.");
            storederrorcode = 127;
            break;
        case 128:
            message = nsoftware.core.j2cs.ipi51f.a("Cannot write to local file.");
            break;
        case 129:
            message = nsoftware.core.j2cs.ipi51f.a("Cannot read from local file.");
            break;
        case 126:
            message = nsoftware.core.j2cs.ipi51f.a("A valid local file must be provided for put operations.");
            break;
        case 130:
            message = nsoftware.core.j2cs.ipi51f.a("Busy performing current action.");
            break;
        case 530:
            message = nsoftware.core.j2cs.ipi51f.a("Busy performing current action.");
            break;
        case 158:
            message = nsoftware.core.j2cs.ipi51f.a("Invalid file index (out of range).");
            break;
        case 159:
            message = nsoftware.core.j2cs.ipi51f.a("Invalid form variable index (out of range).");
            break;
        // 9306 and 9307 become 306 and 307. The text chosen for 9306 is the same one used for raw
        // 309.
        case 9306:
            message = nsoftware.core.j2cs.ipi51f.a("A valid local file is required for this operation.");
            storederrorcode = 306;
            break;
        case 9307:
            message = nsoftware.core.j2cs.ipi51f.a("A valid remote file is required for this operation.");
            storederrorcode = 307;
            break;
        case 309:
            message = nsoftware.core.j2cs.ipi51f.a("A valid local file is required for this operation.");
            break;
        case 310:
            message = nsoftware.core.j2cs.ipi51f.a("Cannot write to local file.");
            break;
        case 344:
            message = nsoftware.core.j2cs.ipi51f.a("Cannot read from local file.");
            break;
        // 9305 becomes 305. That value is also the outward code for raw 305 and for constants such
        // as IPPORT_ERROR_INVALID_ACTION.
        case 9305:
            message = nsoftware.core.j2cs.ipi51f.a("Busy performing current action.");
            storederrorcode = 305;
            break;
        // The stored code becomes 201, which matches E_TIMEOUT and E_XML_UNBALANCED_ELEMENT_TAG.
        // errorCode therefore returns the same number for this code and for raw 201, while
        // getFullMessage differs.
        case 10201:
            message = nsoftware.core.j2cs.ipi51f.a("Unbalanced element tag.");
            storederrorcode = 201;
            break;
        case 202:
            message = nsoftware.core.j2cs.ipi51f.a("Unknown element prefix (can't find namespace).");
            break;
        case 203:
            message = nsoftware.core.j2cs.ipi51f.a("Unknown attribute prefix (can't find namespace).");
            break;
        case 204:
            message = nsoftware.core.j2cs.ipi51f.a("Invalid XML markup.");
            break;
        case 205:
            message = nsoftware.core.j2cs.ipi51f.a("Invalid end state for parser..");
            break;
        case 206:
            message = nsoftware.core.j2cs.ipi51f.a("Document contains unbalanced elements.");
            break;
        case 207:
            message = nsoftware.core.j2cs.ipi51f.a("Invalid XPath.");
            break;
        case 208:
            message = nsoftware.core.j2cs.ipi51f.a("No such child.");
            break;
        case 209:
            message = nsoftware.core.j2cs.ipi51f.a("Top element does not match start of path.");
            break;
        case 210:
            message = nsoftware.core.j2cs.ipi51f.a("DOM tree unavailable (set BuildDOM to true and reparse).");
            break;
        case 168:
            message = nsoftware.core.j2cs.ipi51f.a("Busy performing current operation.");
            break;
        case 169:
            message = nsoftware.core.j2cs.ipi51f.a("Invalid param index (out of range).");
            break;
        case 170:
            message = nsoftware.core.j2cs.ipi51f.a("Invalid namespace index (out of range).");
            break;
        // 11171, 11172 and 11173 become 171, 172 and 173. Each keeps the text chosen here, not the
        // text of raw 171 to 173.
        case 11171:
            message = nsoftware.core.j2cs.ipi51f.a("No method name. Please specify a valid MethodName.");
            storederrorcode = 171;
            break;
        case 11172:
            message = nsoftware.core.j2cs.ipi51f.a("No method URI. Please specify a valid MethodURI.");
            storederrorcode = 172;
            break;
        case 11173:
            message = nsoftware.core.j2cs.ipi51f.a("SOAP Fault. See the FaultCode or FaultString property for details.");
            storederrorcode = 173;
            break;
        // The codes from here to 10280 match the SSL constants near the top by value only. None of
        // these cases reassigns storederrorcode, so each keeps its raw number.
        case 10270:
            message = nsoftware.core.j2cs.ipi51f.a("to implement");
            break;
        case 10271:
            message = nsoftware.core.j2cs.ipi51f.a("The certificate store could not be opened.");
            break;
        case 10272:
            message = nsoftware.core.j2cs.ipi51f.a("The certificate could not be found.");
            break;
        case 10273:
            message = nsoftware.core.j2cs.ipi51f.a("to implement");
            break;
        case 10274:
            message = nsoftware.core.j2cs.ipi51f.a("Can't get certificate chain");
            break;
        case 10275:
            message = nsoftware.core.j2cs.ipi51f.a("to implement");
            break;
        case 10276:
            message = nsoftware.core.j2cs.ipi51f.a("to implement");
            break;
        case 10283:
            message = nsoftware.core.j2cs.ipi51f.a("to implement");
            break;
        case 10284:
            message = nsoftware.core.j2cs.ipi51f.a("to implement");
            break;
        case 10143:
            message = nsoftware.core.j2cs.ipi51f.a("to implement");
            break;
        case 10279:
            message = nsoftware.core.j2cs.ipi51f.a("to implement");
            break;
        case 10280:
            message = nsoftware.core.j2cs.ipi51f.a("The certificate could not be decoded");
            break;
        // E_NOT_AVAILABLE and E_PLATFORM_ERROR have cases. E_PLATFORM_UNSUPPORTED, 701, has none
        // and falls to the default below with stored code 701.
        case 702:
            message = nsoftware.core.j2cs.ipi51f.a("This functionality is not available.");
            break;
        case 700:
            message = nsoftware.core.j2cs.ipi51f.a("Error from underlying platform.");
            break;
        // Any value without a case gets the same text as code 0 and keeps its raw number as the
        // stored code. For example, errorcode 9311 makes errorCode return 9311.
        default:
            message = nsoftware.core.j2cs.ipi51f.a("Error.");
            break;
      }
    }


    /// <summary>
    /// Resolved text. getFullMessage treats a message whose d() is 0 as not yet resolved and calls
    /// resolve_error before using it.
    /// </summary>
    internal nsoftware.core.j2cs.ipi51f message;

    /// <summary>
    /// Extra detail for getFullMessage. It is passed on, together with a one-space value, only when
    /// context.d() is above 0.
    /// </summary>
    internal nsoftware.core.j2cs.ipi51f context;

    /// <summary>
    /// Resolves lazily, so assign errorcode first. Worked case: errorcode 501, first call finds
    /// storederrorcode 0, resolve_error sets 501 then 118, and the call returns 118. Later calls
    /// return 118 without resolving, even if errorcode has changed, until resolve_error is called
    /// directly.
    /// </summary>
    public virtual int errorCode() {
       if (storederrorcode == 0)
          resolve_error();
       int res = storederrorcode;
       return res;
    }

    public virtual nsoftware.core.j2cs.ipi51f getFullMessage() {
      // This resolution also fills storederrorcode, so a later errorCode call returns without
      // resolving again, unless the stored code came out as 0.
      if (message.d() == 0)
        resolve_error();
      // The second argument to ipi51f.a is built from a single space and context when context.d()
      // is above zero. Otherwise it is built from an empty literal, and message is always the
      // first argument.
      nsoftware.core.j2cs.ipi51f res = nsoftware.core.j2cs.ipi51f.a(message, context.d() > 0 ? nsoftware.core.j2cs.ipi51f.a(nsoftware.core.j2cs.ipi51f.a(" "), context) : nsoftware.core.j2cs.ipi51f.a(""));
      return res;
    }

    /// <summary>
    /// Overrides System.Exception.Message, so any code that reads Message on this exception
    /// receives the resolved text instead of the base class text.
    /// </summary>
    public override string Message {
      get {
        // The ipi51f.a overload taking an ipi51f yields the string returned here. Each read runs
        // getFullMessage again rather than caching the string.
        string res = nsoftware.core.j2cs.ipi51f.a(getFullMessage());
        return res;
      }
    }

  }
}
