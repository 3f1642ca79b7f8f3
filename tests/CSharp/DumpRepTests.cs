/*
 * Drives ADTDumpRep end to end. Each run copies the program and an edited copy of its config into
 * a temporary bin folder and seeds the shared registry key with a last-failure time and count. It
 * starts the program with a fake dump, then checks the zip, the new failure count or the mail it
 * sent. Mail tests point the config at a one-connection loopback SMTP listener and wait for its
 * transcript.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;
using System.Xml;
using Microsoft.Win32;
using Xunit;

// 005 ADTDumpRep, run as its own process on a dump beside a logs folder, with its shipped ADTDumpRep.exe.config.
public class DumpRepTests : IDisposable
{
    const string Key = "SOFTWARE\\RenroTia\\adTempus";
    /// <summary>
    /// xUnit makes a new instance for each test, so each test gets its own folder, which Dispose
    /// deletes afterwards.
    /// </summary>
    readonly string dir = Path.Combine(Path.GetTempPath(), "dumprep" + Guid.NewGuid().ToString("N"));

    // failureActions replaces the config's FailureActions content; lastFailure and count are the registry's values before the crash.
    int Run(string failureActions, DateTime lastFailure, int count, int smtpPort = 25)
    {
        string bin = Directory.CreateDirectory(Path.Combine(dir, "bin")).FullName;
        foreach (string f in new[] { "ADTDumpRep.exe", "Chilkat.dll", "RenroTia.ConfigurationManager.dll" })
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, f), Path.Combine(bin, f), true);
        // The config is edited in memory and saved only into bin, so the shipped file stays
        // unchanged for the next run.
        XmlDocument config = new XmlDocument();
        config.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ADTDumpRep.exe.config"));
        config.SelectSingleNode("//FailureActions").InnerXml = failureActions;
        // The mail server points at the loopback listener, and the system.net element added below
        // gives its port, 25 unless a test passes the listener's.
        config.SelectSingleNode("//MailServer").InnerText = "127.0.0.1";
        XmlElement net = config.CreateElement("system.net");
        net.InnerXml = "<mailSettings><smtp><network port='" + smtpPort + "' /></smtp></mailSettings>";
        config.DocumentElement.AppendChild(net);
        config.Save(Path.Combine(bin, "ADTDumpRep.exe.config"));

        using (RegistryKey k = Registry.LocalMachine.CreateSubKey(Key))
        {
            // The time is stored as text in this fixed format and the count as a number; both are
            // read back by the program to decide whether this failure falls within the reset
            // period.
            k.SetValue("Last Failure", lastFailure.ToString("yyyy-MM-dd HH:mm:ss"));
            k.SetValue("Failure Count", count);
        }
        Directory.CreateDirectory(Path.Combine(dir, "dumps"));
        Directory.CreateDirectory(Path.Combine(dir, "logs"));
        // The 77 in the dump's name reappears in the zip name adtempus_crash_77.zip checked below.
        File.WriteAllText(Path.Combine(dir, "dumps", "adtempus.77.dmp"), "dump");
        File.WriteAllText(Path.Combine(dir, "logs", "adtempussrv.1.log"), "log");

        ProcessStartInfo psi = new ProcessStartInfo("mono", "\"" + Path.Combine(bin, "ADTDumpRep.exe") + "\" \"" + Path.Combine(dir, "dumps", "adtempus.77.dmp") + "\"") { UseShellExecute = false };
        // MONO_IOMAP=all makes Mono match file paths case-insensitively and accept Windows-style
        // separators.
        psi.EnvironmentVariables["MONO_IOMAP"] = "all";
        using (Process p = Process.Start(psi))
        {
            p.WaitForExit();
            return p.ExitCode;
        }
    }

    public void Dispose() => Directory.Delete(dir, true);

    static int FailureCount()
    {
        // Reads the count ADTDumpRep left in the shared key; Convert.ToInt32 turns the stored
        // value into an int.
        using (RegistryKey k = Registry.LocalMachine.OpenSubKey(Key))
            return Convert.ToInt32(k.GetValue("Failure Count"));
    }

    // A loopback SMTP listener on a free port; the task gives the whole conversation it received.
    static Task<string> Smtp(out int port)
    {
        // Port 0 lets the system choose a free port, which is read back before the task starts and
        // handed to Run through the out parameter.
        TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
        listener.Start();
        port = ((IPEndPoint)listener.LocalEndpoint).Port;
        return Task.Run(() =>
        {
            StringBuilder all = new StringBuilder();
            using (TcpClient client = listener.AcceptTcpClient())
            {
                StreamReader r = new StreamReader(client.GetStream());
                StreamWriter w = new StreamWriter(client.GetStream()) { AutoFlush = true, NewLine = "\r\n" };
                w.WriteLine("220 loopback");
                bool data = false;
                // Each line is appended by the loop's third clause after it has been answered; on
                // QUIT the break skips that clause, so QUIT itself is not in the returned text.
                for (string line; (line = r.ReadLine()) != null; all.AppendLine(line))
                {
                    // While in DATA, only the lone "." line gets a reply (250); outside it, DATA
                    // gets 354, QUIT 221 and any other command 250.
                    if (data) { if (line == ".") { data = false; w.WriteLine("250 ok"); } }
                    else if (line == "DATA") { data = true; w.WriteLine("354 go on"); }
                    else if (line == "QUIT") { w.WriteLine("221 bye"); break; }
                    else w.WriteLine("250 ok");
                }
            }
            // Only one client is accepted; the listener stops after that connection closes.
            listener.Stop();
            return all.ToString();
        });
    }

    [Fact]
    public void ZipsLogsAndDumpThenDeletesDump()
    {
        Assert.Equal(0, Run("", DateTime.Now, 0));
        Assert.False(File.Exists(Path.Combine(dir, "dumps", "adtempus.77.dmp")));
        using (ZipArchive zip = ZipFile.OpenRead(Path.Combine(dir, "dumps", "adtempus_crash_77.zip")))
            Assert.Equal(new[] { "adtempus.77.dmp", "adtempussrv.1.log" }, zip.Entries.Select(e => e.FullName).OrderBy(n => n));
    }

    [Fact]
    public void CountsFailuresWithinResetPeriod()
    {
        // Ten minutes after the last failure, a count of 2 becomes 3; at 61 minutes a count of 5
        // restarts at 1. The reset period thus lies between these, and the mail test shows it as
        // 60 minutes.
        Run("", DateTime.Now.AddMinutes(-10), 2);
        Assert.Equal(3, FailureCount());
        Run("", DateTime.Now.AddMinutes(-61), 5);
        Assert.Equal(1, FailureCount());
    }

    [Fact]
    public async Task MailsNotificationWithTokens()
    {
        int port;
        Task<string> mail = Smtp(out port);
        Run("<FailureAction repeat='5'><NotifyRecipient>ops@localhost</NotifyRecipient>"
            + "<NotificationMessage>%servername% failed %failurecount% times in %resetperiod% minutes</NotificationMessage></FailureAction>",
            DateTime.Now.AddMinutes(-10), 1, port);
        // WhenAny returns the mail task only if the SMTP conversation ended within 10 seconds;
        // otherwise the delay finishes first and Assert.Same fails.
        Assert.Same(mail, await Task.WhenAny(mail, Task.Delay(10000)));
        string text = await mail;
        Assert.Contains("RCPT TO:<ops@localhost>", text);
        Assert.Contains("Subject: The adTempus service on server " + Environment.MachineName + " has failed.", text);
        // %failurecount% reads 2, the stored count of 1 plus this failure, since the last one was
        // 10 minutes ago and still within the period.
        Assert.Contains(Environment.MachineName + " failed 2 times in 60 minutes", text);
    }

    // Mono has no service controller: the restart fails on its own error path and the notification still goes.
    [Fact]
    public async Task RestartFailureStillNotifies()
    {
        int port;
        Task<string> mail = Smtp(out port);
        Assert.Equal(0, Run("<FailureAction repeat='5'><RestartService>true</RestartService><NotifyRecipient>ops@localhost</NotifyRecipient></FailureAction>",
            DateTime.Now.AddMinutes(-10), 1, port));
        Assert.Same(mail, await Task.WhenAny(mail, Task.Delay(10000)));
        Assert.Contains("RCPT TO:<ops@localhost>", await mail);
    }
}
