/*
 * Checks the 64-bit HKLM registry view for signs that Windows has a reboot pending, and reports
 * each sign found or error hit through the supplied log callback. IsRebootPending walks a fixed
 * list of key and value pairs and returns true at the first hit. A key that fails to open or read
 * is logged, and the scan goes on. If nothing is found, it returns false.
 */
using Microsoft.Win32;
using System;
using System.Collections.Generic;

namespace BRIVORIOInstaller
{
    public class RebootDetector
    {
        /// <summary>
        /// Invoked directly when a sign is found or a check throws, with no null check before the
        /// call.
        /// </summary>
        private readonly Action<string> logAction;

        public RebootDetector(Action<string> logAction)
        {
            this.logAction = logAction;
        }

        public bool IsRebootPending()
        {
            // Registry64 asks for the 64-bit view, so a 32-bit process on 64-bit Windows reads
            // these paths without WOW6432Node redirection.
            using (var lm = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64))
            {
                // Key is a path under HKLM. A null Value means the key's existence alone is the
                // sign; otherwise the named value must exist under it, so Session Manager counts
                // only when it holds PendingFileRenameOperations or PendingFileRenameOperations2.
                var subkeys = new[]
                                  {
                                      new KeyValuePair<string, string>("Software\\Microsoft\\Windows\\CurrentVersion\\Component Based Servicing\\RebootPending", null),
                                      new KeyValuePair<string, string>("Software\\Microsoft\\Windows\\CurrentVersion\\Component Based Servicing\\RebootInProgress", null),
                                      new KeyValuePair<string, string>("Software\\Microsoft\\Windows\\CurrentVersion\\Component Based Servicing\\PackagesPending", null),
                                      new KeyValuePair<string, string>("SYSTEM\\CurrentControlSet\\Control\\Session Manager", "PendingFileRenameOperations"),
                                      new KeyValuePair<string, string>("SYSTEM\\CurrentControlSet\\Control\\Session Manager", "PendingFileRenameOperations2"),
                                      new KeyValuePair<string, string>("SOFTWARE\\Microsoft\\Windows\\CurrentVersion\\WindowsUpdate\\Auto Update\\RebootRequired", null),
                                      new KeyValuePair<string, string>("SOFTWARE\\Microsoft\\Windows\\CurrentVersion\\WindowsUpdate\\Auto Update\\PostRebootReporting", null),
                                  };

                foreach (var entry in subkeys)
                {
                    try
                    {
                        using (var subkey = lm.OpenSubKey(entry.Key, false))
                        {
                            // A missing key is not a sign; continue also skips the
                            // Services\Pending check below for this entry.
                            if (subkey == null)
                                continue;
                            if (entry.Value != null)
                            {
                                if (subkey.GetValue(entry.Value) != null)
                                {
                                    logAction($"Found reboot sign in {entry.Key} {entry.Value}");
                                    return true;
                                }
                            }
                            else
                            {
                                logAction($"Found reboot sign in {entry.Key}");
                                return true;
                            }
                        }
                    }
                    catch (Exception e)
                    {
                        // The exception is logged and swallowed, so one unreadable key does not
                        // end the scan.
                        logAction(e.ToString());
                    }
                    try
                    {

                        // This runs inside the loop after each entry whose key exists but holds no
                        // hit. Any subkey under Pending counts as a sign, and this hit is not
                        // logged.
                        using (var pendingKey = lm.OpenSubKey(@"SOFTWARE\Microsoft\Windows\CurrentVersion\WindowsUpdate\Services\Pending", false))
                        {
                            if (pendingKey != null && pendingKey.GetSubKeyNames().Length > 0)
                                return true;
                        }
                    }
                    catch (Exception e)
                    {
                        logAction(e.ToString());
                    }
                }
            }

            // Reached only when no check returned true; a thrown exception never yields true.
            return false;
        }
    }
}
