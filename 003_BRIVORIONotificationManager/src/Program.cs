/*
 * Starts a WPF application that ends only on an explicit Shutdown call, gives the tray icon its
 * licence monitor, and disposes both once Run returns.
 */
using BRIVORIO.NotificationManager.Licensing;
using System;
using System.Windows;

namespace BRIVORIO.NotificationManager
{
    static class Program
    {
        internal static TrayApp TrayApp { get; set; }

        [STAThread]
        static void Main()
        {
            var application = new Application { ShutdownMode = ShutdownMode.OnExplicitShutdown };

            using (TrayApp = new TrayApp())
            using (var licenseMonitor = new LicenseMonitor())
            {
                TrayApp.LicenseMonitor = licenseMonitor;
                application.Run();
            }
        }
    }
}
