/*
 * Removes the title-bar minimize and maximize buttons from a WPF window by clearing two bits in
 * the style of its native window.
 */
using System;
using System.Windows;
using System.Windows.Interop;


namespace BRIVORIO.NotificationManager.Extensions
{
    internal static class WindowExtensions
    {
        // from winuser.h
        private const int GwlStyle = -16,
            WsMaximizebox = 0x10000,
            WsMinimizebox = 0x20000;

        [System.Runtime.InteropServices.DllImport("user32.dll")]
        private static extern int GetWindowLong(IntPtr hwnd, int index);

        [System.Runtime.InteropServices.DllImport("user32.dll")]
        private static extern int SetWindowLong(IntPtr hwnd, int index, int value);

        internal static void HideMinimizeAndMaximizeButtons(this Window window)
        {
            // The handle is zero until the native window exists, so call this once the window's
            // source is initialized.
            IntPtr hwnd = new WindowInteropHelper(window).Handle;
            var currentStyle = GetWindowLong(hwnd, GwlStyle);

            // Only the two button bits are cleared; e.g. a style of 0x00CF0000 becomes 0x00CC0000,
            // with all other bits kept.
            SetWindowLong(hwnd, GwlStyle, (currentStyle & ~WsMaximizebox & ~WsMinimizebox));
        }
    }
}
