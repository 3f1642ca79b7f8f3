using System;
using System.Runtime;
using System.ComponentModel;
using System.Reflection;
using System.Security.Permissions;
using System.Drawing.Design;
using System.Windows.Forms;
using static nsoftware.core.j2cs;
using nsoftware.core;

namespace nsoftware.IPWorksIM {
public class AboutTypeEditor : System.Drawing.Design.UITypeEditor {
public override System.Object EditValue(System.ComponentModel.ITypeDescriptorContext context, System.IServiceProvider provider, Object value)
{
// The dialog is modal and blocks until closed. The incoming value is ignored, and the grid always
// receives an empty string back.
new ipi51aj(ipi51c.a(false)).ShowDialog();
String obj = "";
return obj;
}

public override System.Drawing.Design.UITypeEditorEditStyle GetEditStyle(System.ComponentModel.ITypeDescriptorContext context) {
// The modal button is offered only when a component instance is being edited. Without one, the
// base style applies.
if (context != null && context.Instance != null) {
return System.Drawing.Design.UITypeEditorEditStyle.Modal;
} else {
return base.GetEditStyle(context);
}
}

}
}
namespace nsoftware.IPWorksIM {
internal class NLicense : System.ComponentModel.License {
public byte[] key;

public override string LicenseKey {
get {
// A null key, whether never set or cleared by Dispose, reads as an empty string instead of
// throwing.
if (key == null) return "";
else return j2cs.ipi51f.a(ipi51r.c(key));
}
}
public override void Dispose()
{
// After Dispose the key bytes are dropped, and LicenseKey returns "" from then on.
key = null;
}

}
}
namespace nsoftware.IPWorksIM {
internal class TCPProvider : System.ComponentModel.LicenseProvider {
public override System.ComponentModel.License GetLicense(LicenseContext context, Type type, Object instance, bool allowExceptions) {
NLicense lic = null;
// With no context there is nothing to read or save a key from, so null is returned.
if (context == null) {
return lic;
}
if (context.UsageMode == LicenseUsageMode.Runtime) {
String envKey = context.GetSavedLicenseKey(type, null);
// The fallback key lookup runs only at runtime, when the context holds no saved key and there is
// no entry assembly. If that lookup also gives null, an exception is thrown here. Everywhere else
// a missing key leads to the later branches instead.
if (envKey == null && Assembly.GetEntryAssembly() == null) {
envKey = ipi51c.a(true);
if (envKey == null) {
String exceptionMsg = "IP*Works! IM V5 (" + type + " component). Could not find a valid license for using the component on this system. For more information, or to get a trial license, please visit www.vendor.example or email support@vendor.example.";
throw new Exception(exceptionMsg);
}
}
if (envKey != null) {
// A "\0" is appended before the key is converted to bytes. LicenseKey reverses this conversion, so
// the string it returns includes the trailing NUL.
lic = new NLicense { key = ipi51r.c(j2cs.ipi51f.a(envKey + "\0")) };
}
// This call is made even when lic is null, which happens at runtime when no key was found by
// either route.
ipi51c.a(lic);
if (lic != null) {
return lic;
}
}
// This is reached at design time, or at runtime when no license was built. Any key found is
// written into the context, so a design-time build can save it for later runtime lookups through
// GetSavedLicenseKey.
if (lic == null) {
String envKey = ipi51c.a(true);
if (envKey != null) {
context.SetSavedLicenseKey(type, envKey);
}
}
// A license with a null key is returned rather than null, so callers always get an object back
// from this path. Its LicenseKey is then "".
return new NLicense { key = null };
}

}
}
namespace nsoftware.IPWorksIM {
///<summary>The arguments to BuddyUpdate.</summary>
public class MsnBuddyUpdateEventArgs : EventArgs {
/// <summary>
/// These fields are internal so that the component can fill them before raising the event. The
/// properties only read them, so handlers cannot change the values.
/// </summary>
internal string _User;
internal string _ScreenName;
internal string _StatusCode;
internal string _Status;

///<summary>The user ID from .NET Messenger Service.</summary>
public string User {
get {
return _User;
}
}

///<summary>The screen name.</summary>
public string ScreenName {
get {
return _ScreenName;
}
}

///<summary>The status of the buddy.</summary>
public string StatusCode {
get {
return _StatusCode;
}
}

///<summary>More info about the status.</summary>
public string Status {
get {
return _Status;
}
}

} // end MsnBuddyUpdateEventArgs

///<summary>The arguments to Connected.</summary>
public class MsnConnectedEventArgs : EventArgs {
/// <summary>
/// This can be negative for the component's own exceptional events, as the StatusCode summary says.
/// Handlers should not treat it as a server code in every case.
/// </summary>
internal int _StatusCode;
internal string _Description;

///<summary>The status code from the server. If set negative then the status code belongs to one of the IP*Works! IM messenger exceptional events.</summary>
public int StatusCode {
get {
return _StatusCode;
}
}

///<summary>The description from the server.</summary>
public string Description {
get {
return _Description;
}
}

} // end MsnConnectedEventArgs

///<summary>The arguments to Disconnected.</summary>
public class MsnDisconnectedEventArgs : EventArgs {
internal int _StatusCode;
internal string _Description;

///<summary>The status code from the server.</summary>
public int StatusCode {
get {
return _StatusCode;
}
}

///<summary>The description from the server.</summary>
public string Description {
get {
return _Description;
}
}

} // end MsnDisconnectedEventArgs

///<summary>The arguments to EndSession.</summary>
public class MsnEndSessionEventArgs : EventArgs {
internal int _SessionId;

///<summary>The numeric ID of the session that is terminating.</summary>
public int SessionId {
get {
return _SessionId;
}
}

} // end MsnEndSessionEventArgs

///<summary>The arguments to Error.</summary>
public class MsnErrorEventArgs : EventArgs {
internal int _ErrorCode;
internal string _Description;

///<summary>Error code as described under the 'Connection Errors' section of the 'Messages' chapter in the help file.</summary>
public int ErrorCode {
get {
return _ErrorCode;
}
}

///<summary>Description of the error.</summary>
public string Description {
get {
return _Description;
}
}

} // end MsnErrorEventArgs

///<summary>The arguments to MessageIn.</summary>
public class MsnMessageInEventArgs : EventArgs {
internal int _SessionId;
internal string _Sender;
internal string _SenderName;
internal string _Message;

///<summary>The ID of the session to which this message belongs.</summary>
public int SessionId {
get {
return _SessionId;
}
}

///<summary>The sender of the message.</summary>
public string Sender {
get {
return _Sender;
}
}

///<summary>The reported screen name of the sender.</summary>
public string SenderName {
get {
return _SenderName;
}
}

///<summary>The message body.</summary>
public string Message {
get {
return _Message;
}
}

} // end MsnMessageInEventArgs

///<summary>The arguments to NameChange.</summary>
public class MsnNameChangeEventArgs : EventArgs {
internal string _User;
internal string _ScreenName;

///<summary>The user ID from .NET Messenger Service.</summary>
public string User {
get {
return _User;
}
}

///<summary>The screen name.</summary>
public string ScreenName {
get {
return _ScreenName;
}
}

} // end MsnNameChangeEventArgs

///<summary>The arguments to NewSession.</summary>
public class MsnNewSessionEventArgs : EventArgs {
/// <summary>
/// Other events carry this same SessionId so handlers can match messages, joins and leaves to this
/// session.
/// </summary>
internal int _SessionId;

///<summary>A unique number assigned to this session. This ID is used by the component to track messages.</summary>
public int SessionId {
get {
return _SessionId;
}
}

} // end MsnNewSessionEventArgs

///<summary>The arguments to PITrail.</summary>
public class MsnPITrailEventArgs : EventArgs {
internal int _SessionId;
/// <summary>
/// This holds 0 for sent messages and 1 for received ones, as the property summary lists. No other
/// value is checked here.
/// </summary>
internal int _Direction;
internal string _Pi;

///<summary>The numeric ID of the session on which the message was sent or received.</summary>
public int SessionId {
get {
return _SessionId;
}
}

///<summary>The direction of this message. Can be one of the following values:<list><item>0 (dirSend) - This is a message sent by the component.</item><item>1 (dirReceive) - This is a message received by the component.</item></list></summary>
public int Direction {
get {
return _Direction;
}
}

///<summary>The full message as it traveled over the network.</summary>
public string Pi {
get {
return _Pi;
}
}

} // end MsnPITrailEventArgs

///<summary>The arguments to SessionJoin.</summary>
public class MsnSessionJoinEventArgs : EventArgs {
internal int _SessionId;
internal string _User;
internal string _UserName;

///<summary>The numeric ID of the session that is being joined.</summary>
public int SessionId {
get {
return _SessionId;
}
}

///<summary>The user ID of the participant who is joining.</summary>
public string User {
get {
return _User;
}
}

///<summary>The (user provided) name of the participant who is joining.</summary>
public string UserName {
get {
return _UserName;
}
}

} // end MsnSessionJoinEventArgs

///<summary>The arguments to SessionLeave.</summary>
public class MsnSessionLeaveEventArgs : EventArgs {
internal int _SessionId;
internal string _User;

///<summary>The numeric ID of the session that is being left.</summary>
public int SessionId {
get {
return _SessionId;
}
}

///<summary>The user ID of the participant who left the session.</summary>
public string User {
get {
return _User;
}
}

} // end MsnSessionLeaveEventArgs

}
