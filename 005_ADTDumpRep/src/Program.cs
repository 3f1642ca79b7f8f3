/*
 * Records each failure of a Windows service in the registry, runs the failure action chosen for
 * the current failure count, and, when given a dump file path, first zips the dump with the
 * service's log files. LoadSettings must run first, because it sets the shared statics crashCount,
 * resetPeriod and canRestart that GetConfigurationNode and ReplaceTokens read. The chosen action
 * element is kept in configNode. DoActions and DoNotification read it to decide whether to restart
 * the service and whether to send an e-mail through SmtpClient. Most errors are caught and
 * ignored, and Main returns 0 on each of its return paths.
 */
using System;
using System.IO;
using System.Text.RegularExpressions;
using System.ServiceProcess;
using System.Collections.Generic;

using Microsoft.Win32;

using System.Threading;

using RenroTia.ConfigurationManager;
using System.Xml;

using System.Text;
using System.Net.Mail;

namespace ADTDumpRep
{
    static class Module1
    {
        /// <summary>
        /// Settings store opened in Main; LoadSettings reads it for limits and DoNotification reads
        /// it for mail server settings.
        /// </summary>
        static ConfigurationManager config;
        /// <summary>
        /// Time of the previous failure read from the registry; stays null when that value is
        /// absent or empty.
        /// </summary>
        static DateTime? lastCrashTime;
        /// <summary>
        /// Failures in the current reset window, including this one once LoadSettings has
        /// incremented it.
        /// </summary>
        static int crashCount = 0;
        static string lastError = "";
        /// <summary>
        /// Minutes; once more than this has passed since the last failure, counting starts again at
        /// 1.
        /// </summary>
        static long resetPeriod = 0;
        /// <summary>
        /// Seconds; a failure within this many seconds of the previous one clears canRestart.
        /// </summary>
        static long minimumInterval = 0;
        static bool canRestart = true;
        static XmlElement configNode;

        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        public static int Main(string[] args)
        {
            // Loading settings also updates the stored failure count and timestamp, so this
            // happens even when Main exits early below.
            config = new ConfigurationManager("ADTDumpRepSettings");
            LoadSettings();

            // The first argument, when present, is the path of a crash dump to package with the
            // logs.
            if (args.Length > 0) {
                ZipLogs(args[0]);
        }

            // A failure too soon after the previous one stops here, after any zipping, so no
            // restart or mail is attempted.
            if (!canRestart)
            {
                return 0;
            }

            if (!canRestart)
            {
                return 0;
            }

            // A null node means there is no FailureActions node, or the count is beyond the summed
            // repeat values, so there is nothing to do.
            configNode = GetConfigurationNode();
            if (configNode == null)
            {
                return 0;
            }

            DoActions();

            return 0;
        }

        /// <summary>
        /// Adds each FailureAction's repeat value (default 1) to a running total in document order
        /// and returns the first action whose total reaches crashCount. With repeats 2 and 3 and
        /// crashCount 4, the first total is 2, which is less than 4, and the second total is 5, so
        /// the second action is chosen; crashCount 6 returns null.
        /// </summary>
        static XmlElement GetConfigurationNode()
        {
            XmlElement node = config.GetNode("FailureActions", false, false);
            if (node == null)
            {
                return null;
            }

            long actionCount = 0;
            XmlElement action = null;

            XmlNodeList nodes = node.SelectNodes("FailureAction");
            foreach (XmlElement current in nodes)
            {
                action = current;
                actionCount += xmlutil.GetAttribute(action, "repeat", 1);
                if (actionCount >= crashCount)
                {
                    return action;
                }
            }

            return null;
        }

        static void LoadSettings()
        {
            try
            {
                resetPeriod = config.GetLongOption("ResetPeriod", 60);
                minimumInterval = config.GetLongOption("MinimumRestartInterval", 60);

                // CreateSubKey opens the key for writing and creates it if it is missing.
                RegistryKey m = Registry.LocalMachine.CreateSubKey("SOFTWARE\\RenroTia\\adTempus", RegistryKeyPermissionCheck.Default);

                String v = Convert.ToString(m.GetValue("Last Failure", ""));
                if (v.Length > 0)
                {
                    lastCrashTime = DateTime.Parse(v);
                } 

                crashCount = Convert.ToInt32(m.GetValue("Failure Count", 0));

                DateTime n = DateTime.Now;

                if (lastCrashTime.HasValue)
                {
                    TimeSpan elapsed = n.Subtract(lastCrashTime.Value);
                    // With the default of 60, a failure 30 seconds after the previous one blocks
                    // the restart.
                    if (elapsed.TotalSeconds < minimumInterval)
                    {
                        canRestart = false;
                    }
                    
                    elapsed = n.Subtract(lastCrashTime.Value);
                    // With resetPeriod 60 and the last failure 90 minutes ago, the count drops to
                    // 0 and then becomes 1 below.
                    if (elapsed.TotalMinutes > resetPeriod)
                    {
                        crashCount = 0;
                    }
                }

                // Incremented after the reset check, so the current failure is counted; a
                // first-ever failure gives 1.
                crashCount += 1;
                m.SetValue("Last Failure", n.ToString("yyyy-MM-dd HH:mm:ss"));
                m.SetValue("Failure Count", crashCount);
            }
            catch (Exception ex)
            {
            }
        }

        static void DoActions()
        {
            bool ok;

            // Boolean.Parse reads the element's text, and the result is false when the element is
            // absent.
            if (xmlutil.GetValue(configNode, "RestartService", false))
            {                
                // Seconds to wait after the service has stopped before starting it.
                int timeout = xmlutil.GetValue(configNode, "RestartDelay", 0);

                ok = RestartService(timeout);
            }

            try
            {
                DoNotification();
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Polls once per second, for up to about 300 seconds, until the service is Stopped, then
        /// waits waitTimeout seconds and starts it with -crashdump. Returns false when it cannot
        /// open the service, when the service does not stop, or when Start throws; the last two
        /// also set lastError.
        /// </summary>
        static bool RestartService(int waitTimeout)
        {
            ServiceController srv;
            try {
                srv = new ServiceController("adTempus");
                // Status throws when the service is missing or no service controller runs, as on Mono.
                ServiceControllerStatus status = srv.Status;
                if (srv == null) {
                    lastError = "Service not found";
                    return false;
                }
            }
            catch (Exception ex) {
                return false;
            }

            int countdown = 1;

            do
            {
                if (srv.Status == ServiceControllerStatus.Stopped)
                {
                    break;
                }
                else
                {
                    Thread.Sleep(1000);
                    srv.Refresh();
                }

                countdown += 1;
            }
            while (countdown <= 300);

            // A fresh status is read here because the loop may have ended on the count rather than
            // on Stopped.
            srv.Refresh();
            if (srv.Status != ServiceControllerStatus.Stopped)
            {
                lastError = "Service did not stop";
                return false;
            }

            if (waitTimeout > 0)
            {
                Thread.Sleep(waitTimeout * 1000);
            }

            srv.Refresh();
            // A service that left Stopped during the delay is treated as restarted, and Start is
            // not called.
            if (srv.Status != ServiceControllerStatus.Stopped)
            {
                return true;
            }

            List<string> args = new List<string>();
            args.Add("-crashdump");
            try
            {
                srv.Start(args.ToArray());                
            }
            catch (Exception ex)
            {
                lastError = "Could not start service: " + ex.Message;
                return false;
            }

            return true;
        }

        /// <summary>
        /// Sends one message to all non-empty NotifyRecipient entries of the chosen action, and
        /// returns without sending when there are none.
        /// </summary>
        static void DoNotification()
        {
            XmlNodeList recipients = configNode.SelectNodes("NotifyRecipient");
            if (recipients.Count == 0)
            {
                return;
            }

            string subject = xmlutil.GetValue(configNode, "NotificationSubject", "The adTempus service on server %servername% has failed.");
            string message = xmlutil.GetValue(configNode, "NotificationMessage", "The adTempus service on server %servername% has failed %failurecount% times in the last %resetperiod% minutes.");
            
            // Credentials are attached only when a user ID is configured.
            SmtpClient smtp = new SmtpClient(config.GetStringOption("EMailSettings/MailServer", ""));
            string id = config.GetStringOption("EMailSettings/UserID", "");
            if (id.Length > 0)
            {
                smtp.Credentials = new System.Net.NetworkCredential(id, config.GetStringOption("EMailSettings/Password", ""));
            }

            subject = ReplaceTokens(subject);
            message = ReplaceTokens(message);

            MailMessage msg = new MailMessage();
            msg.From = new MailAddress(config.GetStringOption("EMailSettings/ReturnAddress", "noreply@mailhost.example"));
            msg.Subject = subject;
            msg.Body = message;

            foreach (XmlElement addr in recipients)
            {
                string to = addr.InnerText;
                // Empty entries are skipped; MailAddressCollection.Add throws on a malformed
                // address, and the catch in DoActions absorbs that.
                if (to.Length > 0)
                {
                    msg.To.Add(to);
                }
            }

            if (msg.To.Count == 0)
            {
                return;
            }

            try
            {
                smtp.Send(msg);
            }
            catch (Exception ex)
            {
                // Do nothing
            }
        }

        /// <summary>
        /// Replaces every occurrence of each token; with crashCount 3 and resetPeriod 60,
        /// "%failurecount% times in %resetperiod% minutes" becomes "3 times in 60 minutes".
        /// </summary>
        private static string ReplaceTokens(string src)
        {
            StringBuilder sb = new StringBuilder(src);
            sb.Replace("%failurecount%", Convert.ToString(crashCount));
            sb.Replace("%resetperiod%", Convert.ToString(resetPeriod));
            sb.Replace("%servername%", Environment.MachineName);

            return sb.ToString();
        }

        /// <summary>
        /// Builds a zip beside the dump holding the service logs and the dump, and deletes the dump
        /// after the archive is written. Any earlier exit keeps the dump.
        /// </summary>
        static void ZipLogs(string dumpFileName)
        {
            string dmpDir = Path.GetDirectoryName(dumpFileName);
            // The logs folder is a sibling of the dump's folder, so a dump in D:\app\dumps uses
            // D:\app\logs.
            DirectoryInfo logsDir = new DirectoryInfo(Path.Combine(dmpDir, "..\\logs"));
            string logPath = logsDir.FullName;

            string fn = Path.GetFileNameWithoutExtension(dumpFileName);
            // When the file name matches the pattern, only its digit group goes into the zip name;
            // otherwise the whole base name is used.
            Match m = Regex.Match(fn, "adtempus\\.(\\d+)");
            if (m.Success)
            {
                fn = m.Groups[1].Value;
            }

            string zipPath = Path.Combine(dmpDir, "adtempus_crash_" + fn + ".zip");

            if (!logsDir.Exists)
            {
                return;
            }
            
            try
            {
                Chilkat.Zip zip = new Chilkat.Zip();
                zip.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE");

                if (!zip.NewZip(zipPath))
                {
                    return;
                }

                // Wildcard pattern that adds every matching service log file in the logs folder.
                if (!zip.AppendFiles(Path.Combine(logPath, "adtempussrv.*.log"), false))
                {
                    return;
                }
                if (!zip.AppendFiles(dumpFileName, false))
                {
                    return;
                }

                if (zip.FileCount == 0)
                {
                    return;
                }

                // Level 9 is the highest compression setting.
                zip.SetCompressionLevel(9);
                zip.WriteZipAndClose();

                File.Delete(dumpFileName);
            }
            catch (Exception ex)
            {
                // Do Nothing
            }
        }
    }
}
