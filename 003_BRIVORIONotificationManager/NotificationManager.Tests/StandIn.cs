/*
 * Test fixture that runs VendorWebServices.exe from the test output folder on a free loopback
 * port, waits for it to answer, points the V1_Baseurl setting at its v1 path and kills the process
 * on Dispose. Static helpers find free ports, change app settings in place, build test licences
 * and poll for conditions. The assembly attribute turns off parallel test runs, since tests change
 * one shared config setting and static state.
 */
using BRIVORIO.SecurityWrapper;
using System;
using System.Configuration;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Threading;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace BRIVORIO.NotificationManager.Tests
{
    /// <summary>
    /// Starts the vendor web services stand-in on 127.0.0.1 at a free port and points the
    /// V1_Baseurl setting at it.
    /// </summary>
    public sealed class StandIn : IDisposable
    {
        private readonly Process _process;

        public StandIn()
        {
            Port = FreePort();

            // The port is passed as the only argument.
            _process = Process.Start(new ProcessStartInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VendorWebServices.exe"), Port.ToString())
            {
                UseShellExecute = false,
                RedirectStandardOutput = true
            });
            // Polls the root URL up to 100 times with 100 ms sleeps, about ten seconds; after that
            // the constructor goes on whether or not the server answered.
            for (int i = 0; i < 100; i++)
            {
                try
                {
                    new WebClient().DownloadString(Url(""));
                    break;
                }
                catch (WebException)
                {
                    Thread.Sleep(100);
                }
            }
            SetSetting("V1_Baseurl", Url("v1/"));
        }

        public int Port { get; }

        /// <summary>
        /// Binding port 0 lets the OS pick a free port, read back from LocalEndpoint; the listener
        /// is stopped so the caller can use it.
        /// </summary>
        public static int FreePort()
        {
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            return port;
        }

        public string Url(string path)
        {
            return string.Format("http://127.0.0.1:{0}/{1}", Port, path);
        }

        /// <summary>
        /// Changes a setting of the loaded config file, which the program only reads: Mono builds
        /// AppSettings anew on each read from the configuration it has loaded.
        /// </summary>
        public static void SetSetting(string key, string value)
        {
            // Reaches the loaded Configuration through ConfigurationManager's private configSystem
            // field by reflection; the key must already be in appSettings, since the indexer
            // returns null for a missing key and the assignment then throws.
            object system = typeof(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
            var config = (Configuration)system.GetType().GetProperty("Configuration", BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance).GetValue(system);
            config.AppSettings.Settings[key].Value = value;
        }

        /// <summary>
        /// Day counts are added to today; int.MaxValue maps to the largest DateTime date instead of
        /// overflowing AddDays, which would throw.
        /// </summary>
        public static DpLicenseData License(string serial, int activationId, int licenseDays, int smcDays)
        {
            return new DpLicenseData
            {
                DisplayName = "Licence " + serial,
                CustomerCode = "C-1",
                ProductName = "Product",
                SerialNumber = serial,
                Status = 1,
                ExpiryDate = licenseDays == int.MaxValue ? new DateTime(9999, 12, 31) : DateTime.Today.AddDays(licenseDays),
                SmcExpiryDate = smcDays == int.MaxValue ? new DateTime(9999, 12, 31) : DateTime.Today.AddDays(smcDays),
                ProductType = 3,
                OemId = 7,
                ActivationId = activationId
            };
        }

        /// <summary>
        /// Checks up to 200 times with 50 ms sleeps, about ten seconds, then asserts once more so a
        /// late true still passes.
        /// </summary>
        public static void WaitFor(Func<bool> condition)
        {
            for (int i = 0; i < 200 && !condition(); i++)
                Thread.Sleep(50);
            Assert.True(condition());
        }

        /// <summary>
        /// Waiting for exit after Kill releases the port and executable before the next fixture
        /// starts.
        /// </summary>
        public void Dispose()
        {
            _process.Kill();
            _process.WaitForExit();
        }
    }
}
