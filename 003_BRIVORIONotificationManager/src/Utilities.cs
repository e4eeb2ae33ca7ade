/*
 * Helpers that find the security wrapper program beside the running executable, show an error
 * message box under the application title, and write a UTF-8 text file.
 */
using BRIVORIO.NotificationManager.Properties;
using System;
using System.IO;
using System.Text;
using System.Windows;

namespace BRIVORIO.NotificationManager
{
    static class Utilities
    {
        /// <summary>The security wrapper program, installed beside the notification manager.</summary>
        internal static string GetSecurityWrapperExePath()
        {
            // BaseDirectory is the application's folder, so the path does not depend on the
            // current working directory.
            return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BRIVORIO.SecurityWrapper.exe");
        }

        /// <summary>True when the security system can be reached through its wrapper program.</summary>
        internal static bool SecurityExists()
        {
            return File.Exists(GetSecurityWrapperExePath());
        }

        internal static void ShowError(string message)
        {
            MessageBox.Show(message, Resources.ApplicationTitle, MessageBoxButton.OK, MessageBoxImage.Error);
        }

        internal static void WriteTextFile(string filename, string contents, bool append)
        {
            // With append false the file is replaced; disposing the writer flushes and closes it
            // before the method returns.
            using (var writer = new StreamWriter(filename, append, Encoding.UTF8))
            {
                writer.Write(contents);
            }
        }
    }
}
