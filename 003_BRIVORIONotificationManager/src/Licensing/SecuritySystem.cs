/*
 * Works with the security wrapper executable by running it as a child process with a command-line
 * verb, waiting for it to exit, and then loading its result through DpAddLicenseData.Load or
 * DpLicenseDatas.Load. Each operation returns false with an error message when the process cannot
 * start or the loaded result reports errors. It returns false with an empty message when the
 * executable is missing or no result loads. NewLine is a separate text helper.
 */
using BRIVORIO.NotificationManager.Licensing.Model.Factory;
using BRIVORIO.NotificationManager.Properties;
using BRIVORIO.SecurityWrapper;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Text;

namespace BRIVORIO.NotificationManager.Licensing
{
    class SecuritySystem
    {
        internal bool AddLicense(string filepath, int newActivationId, int oemId, int productType, out string errMessage)
        {
            errMessage = "";
            string exe = Utilities.GetSecurityWrapperExePath();
            if (File.Exists(exe))
            {
                Process process = new Process();
                // Produces arguments such as /AddLicense "path" 42 7 3. The path is quoted so that
                // a path containing spaces stays one argument.
                string parameters = @"/AddLicense" + string.Format(@" ""{0}"" {1} {2} {3} ", filepath, newActivationId, oemId, productType);
                var psi = new ProcessStartInfo {
                    FileName = exe,
                    Arguments = parameters
                };

                try
                {
                    process.StartInfo = psi;
                    process.Start();
                    // WaitForExit has no timeout and blocks the caller until the wrapper exits, so
                    // the load below reads the finished result.
                    process.WaitForExit();
                }
                catch (Exception ex)
                {
                    errMessage = Resources.ErrorStartingProcess + ex.Message;
                    return false;
                }

                // The process exit code is not checked. Success or failure comes only from the
                // loaded data.
                DpAddLicenseData dpAddLicenseData = DpAddLicenseData.Load();

                if (dpAddLicenseData != null)
                {
                    if (dpAddLicenseData.HasErrors)
                    {
                        errMessage = dpAddLicenseData.ErrorMessage;
                        return false;
                    }
                    else
                    {
                        return true;
                    }
                }
            }
            return false;
        }
        
        /// <summary>
        /// The output list is created before any checks, so callers get a non-null, possibly empty
        /// list on every failure path.
        /// </summary>
        internal bool GetLicenses(out List<DpLicenseData> licenses, out string errMessage)
        {
            licenses = new List<DpLicenseData>();
            errMessage = "";
            string exe = Utilities.GetSecurityWrapperExePath();
            if (File.Exists(exe))
            {
                Process process = new Process();
                var psi = new ProcessStartInfo {
                    FileName = exe,
                    Arguments = @"/WriteLicenses"
                };

                try
                {
                    process.StartInfo = psi;
                    process.Start();
                    process.WaitForExit();
                }
                catch (Exception ex)
                {
                    errMessage = Resources.ErrorStartingProcess + ex.Message;
                    return false;
                }

                DpLicenseDatas dpLicenseDatas = DpLicenseDatas.Load();

                if (dpLicenseDatas != null)
                {
                    if (dpLicenseDatas.HasErrors)
                    {
                        errMessage = dpLicenseDatas.ErrorMessage;
                        return false;
                    }
                    else
                    {
                        foreach (var license in dpLicenseDatas.Licenses)
                        {
                            licenses.Add(license);
                        }
                        return true;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// AppendLine adds its own line terminator after Environment.NewLine, so each iteration
        /// adds two line breaks; count 2 gives four. A count of 0 or less returns an empty string.
        /// </summary>
        public static string NewLine(int count)
        {
            StringBuilder sb = new StringBuilder();
            for (int i = 1; i <= count; i++)
            {
                sb.AppendLine(Environment.NewLine);
            }

            return sb.ToString();
        }
    }
}
