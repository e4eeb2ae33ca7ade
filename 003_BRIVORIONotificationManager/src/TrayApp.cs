/*
 * Owns the notification-area icon and its menu, which opens the licence status window, asks the
 * licence monitor to check for updates, or shuts the application down. ShowNotification shows a
 * message as a warning balloon. Clicking that balloon or double-clicking the icon also opens the
 * status window.
 */
using BRIVORIO.NotificationManager.Licensing;
using BRIVORIO.NotificationManager.Licensing.View;
using BRIVORIO.NotificationManager.Licensing.ViewModel;
using BRIVORIO.NotificationManager.Properties;
using System;
using System.Drawing;
using System.Windows.Forms;

namespace BRIVORIO.NotificationManager
{
    /// <summary>
    /// The icon in the notification area: shows the notifications of the licence monitor and
    /// offers the licence status window, a check for updates and exit.
    /// </summary>
    class TrayApp : IDisposable
    {
        internal TrayApp()
        {
            var menu = new ContextMenuStrip();
            menu.Items.Add(Resources.MenuLicenseStatus, null, (s, e) => ShowStatusWindow());
            // LicenseMonitor is set by Program after construction, so the null check covers a
            // monitor that has not been set yet.
            menu.Items.Add(Resources.MenuCheckForUpdates, null, (s, e) => LicenseMonitor?.CheckForUpdates(true));
            menu.Items.Add(Resources.MenuExit, null, (s, e) => Exit());

            using (var stream = typeof(TrayApp).Assembly.GetManifestResourceStream("BRIVORIO.NotificationManager.Images.SecurityLock.ico"))
            {
                NotifyIcon = new NotifyIcon
                {
                    Icon = new Icon(stream),
                    Text = Resources.ApplicationTitle,
                    BalloonTipTitle = Resources.ApplicationTitle,
                    BalloonTipIcon = ToolTipIcon.Warning,
                    ContextMenuStrip = menu,
                    Visible = true
                };
            }
            NotifyIcon.DoubleClick += (s, e) => ShowStatusWindow();
            NotifyIcon.BalloonTipClicked += (s, e) => ShowStatusWindow();
        }

        internal NotifyIcon NotifyIcon { get; }

        internal LicenseMonitor LicenseMonitor { get; set; }

        internal void ShowNotification(string message)
        {
            NotifyIcon.BalloonTipText = message;
            // The timeout is in milliseconds, so this is ten seconds.
            NotifyIcon.ShowBalloonTip(10000);
        }

        private void ShowStatusWindow()
        {
            // StatusWindow's static flag stops a second status window from opening while one is
            // already shown.
            if (StatusWindow.LicenseStatusOpen)
                return;

            new StatusWindow(new StatusWindowViewModel()).Show();
        }

        private void Exit()
        {
            // Program's application runs until this call; after it, Program disposes the tray icon
            // and the monitor.
            System.Windows.Application.Current.Shutdown();
        }

        public void Dispose()
        {
            // Hiding the icon first takes it out of the notification area before it is released.
            NotifyIcon.Visible = false;
            NotifyIcon.Dispose();
        }
    }
}
