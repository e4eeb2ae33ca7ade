/*
 * Tests the security system against the real config files of the machine it runs on. Each test
 * instance first reads the client and server config files and their .bak files into memory, and
 * Dispose puts them back afterwards. NewSystem gives a client system, either on a blank config or
 * on whatever file an earlier step saved. The tests cover a config save and reload, the server
 * default, restoring from the backup, refused licence files, a refused server query, and the lock
 * data of this machine.
 */
using System;
using System.Collections;
using System.IO;
using System.Linq;
using CallaNia.SecSystem.SecClasses;
using CallaNia.SecSystem.SecInterfaces;
using Xunit;

namespace SecClasses.Tests
{
	public class SecSystemTests : IDisposable
	{
		/// <summary>
		/// GetConfigFilePath joins with backslashes, so they are turned into the platform separator
		/// to make the File calls below work on Linux as well.
		/// </summary>
		private static readonly string ConfigFile = CDrarimexSecUtils.GetConfigFilePath(false).Replace('\\', Path.DirectorySeparatorChar);
		/// <summary>
		/// Holds four paths in this order: the client config, its .bak, the server config, its
		/// .bak.
		/// </summary>
		private static readonly string[] MachineConfig = new[] { ConfigFile, CDrarimexSecUtils.GetConfigFilePath(true).Replace('\\', Path.DirectorySeparatorChar) }
			.SelectMany(f => new[] { f, f + ".bak" }).ToArray();
		/// <summary>
		/// Parallel to MachineConfig, and filled when each test instance is built. A null entry
		/// marks a file that did not exist before the test.
		/// </summary>
		private readonly byte[][] m_KeptConfig = MachineConfig.Select(f => File.Exists(f) ? File.ReadAllBytes(f) : null).ToArray();

		/// <summary>Puts the machine's config files back as the test found them.</summary>
		public void Dispose()
		{
			for (int i = 0; i < MachineConfig.Length; i++)
			{
				// A file that was absent before the test is deleted again. File.Delete does
				// nothing when the file is still absent.
				if (m_KeptConfig[i] == null)
				{
					File.Delete(MachineConfig[i]);
				}
				else
				{
					File.WriteAllBytes(MachineConfig[i], m_KeptConfig[i]);
				}
			}
		}

		private static IDrarimexSecSystem NewSystem(bool fresh)
		{
			if (fresh)
			{
				// Removing the client file and its backup makes the config manager start from a
				// new, empty document.
				File.Delete(ConfigFile);
				File.Delete(ConfigFile.Replace(".xml", ".xml.bak"));
			}
			IDrarimexSecSystem system = new CDrarimexSecSystem();
			// false opens the client config path.
			system.Init(1033, false);
			return system;
		}

		[Fact]
		public void ConfigRoundTripsThroughTheFile()
		{
			IDrarimexSecConfigMgr config = NewSystem(true).GetConfigManager();
			Assert.Empty(config.GetServersConfig());
			// The third add uses the name LIC1. Names are matched ignoring case, so it replaces
			// lic1, and removing lic2 then leaves one server.
			config.AddServerConfig(new SServerConfigData { Name = "lic1", Address = "lic1.example", Port = 7001 });
			config.AddServerConfig(new SServerConfigData { Name = "lic2", Address = "lic2.example", Port = 7002 });
			config.AddServerConfig(new SServerConfigData { Name = "LIC1", Address = "lic1.example", Port = 7003, Inactive = true });
			config.RemoveServerConfig(new SServerConfigData { Name = "lic2" });
			// The getter returns a new list, so the added request only reaches the config when the
			// list is assigned back on the next line.
			IList requests = config.DefaultLicenseRequests;
			requests.Add(new CDrarimexSecLicenseRequest { OemId = 1, ProductType = 55, ActivationId = 9, Address = "lic1.example", Port = 7003 });
			config.DefaultLicenseRequests = requests;
			config.AddProductTimeoutLimitInMinutes(1, 30);
			config.AddProductTimeoutLimitInMinutes(55, 10);
			// Setting product 55 a second time replaces the 10 minutes, so the reload expects a
			// single -1.
			config.AddProductTimeoutLimitInMinutes(55, -1);
			config.LogDirPath = "/tmp";
			config.LicenseDirPath = "/tmp/lic";
			config.LogLevel = EDrarimexLogLevel.eDebug;
			config.ServerPort = 7100;
			config.AddToAuthorizedList("ann", "SN1");
			config.AddToAuthorizedList("bob", "SN1");
			// Adding ann a second time is skipped, and removing cy leaves SN2 with no users, so
			// its entry is dropped as well.
			config.AddToAuthorizedList("ann", "SN1");
			config.RemoveFromAuthorizedList("bob", "SN1");
			config.AddToAuthorizedList("cy", "SN2");
			config.RemoveFromAuthorizedList("cy", "SN2");
			config.Save();

			// A second system, not built fresh, reads the file that Save just wrote.
			IDrarimexSecConfigMgr read = NewSystem(false).GetConfigManager();
			SServerConfigData server = Assert.Single(read.GetServersConfig().Cast<SServerConfigData>());
			Assert.Equal(new SServerConfigData { Name = "LIC1", Address = "lic1.example", Port = 7003, Inactive = true }, server);
			CDrarimexSecLicenseRequest request = Assert.Single(read.DefaultLicenseRequests.Cast<CDrarimexSecLicenseRequest>());
			Assert.Equal(new object[] { 1, 55, 9, "lic1.example", 7003 }, new object[] { request.OemId, request.ProductType, request.ActivationId, request.Address, request.Port });
			Assert.Equal(30, read.GetProductTimeoutLimitInMinutes(1));
			Assert.Equal(-1, read.GetProductTimeoutLimitInMinutes(55));
			Assert.False(read.HasProductTimeoutLimit(2));
			Assert.Throws<DrarimexSecException>(() => read.GetProductTimeoutLimitInMinutes(2));
			Assert.Equal("/tmp", read.LogDirPath);
			// LogFilePath always joins with a backslash, which gives this mixed separator even on
			// Linux.
			Assert.Equal("/tmp\\SecSystem.log", read.LogFilePath);
			Assert.Equal("/tmp/lic", read.LicenseDirPath);
			Assert.Equal(EDrarimexLogLevel.eDebug, read.LogLevel);
			Assert.Equal(7100, read.ServerPort);
			Assert.Equal(new[] { "ann" }, read.GetAuthorizedUsers("SN1").Cast<string>());
			Assert.Empty(read.GetAuthorizedUsers("SN2"));
		}

		[Fact]
		public void ServerConfigStartsWithItsOwnLicenceServer()
		{
			// Only the server file is deleted here. Dispose restores it.
			File.Delete(CDrarimexSecUtils.GetConfigFilePath(true).Replace('\\', Path.DirectorySeparatorChar));
			IDrarimexSecSystem system = new CDrarimexSecSystem();
			system.Init(1033, true);
			SServerConfigData server = Assert.Single(system.GetConfigManager().GetServersConfig().Cast<SServerConfigData>());
			Assert.Equal("localhost", server.Name);
			Assert.False(server.Inactive);
		}

		[Fact]
		public void UnreadableConfigIsRestoredFromTheBackup()
		{
			IDrarimexSecConfigMgr config = NewSystem(true).GetConfigManager();
			config.ServerPort = 7200;
			config.Save();
			config.ServerPort = 7300;
			config.Save();
			// The second Save kept the 7200 file as the backup. Breaking the main file must make
			// the next load fall back to that backup.
			File.WriteAllText(ConfigFile, "<SecConfig");

			Assert.Equal(7200, NewSystem(false).GetConfigManager().ServerPort);
		}

		[Fact]
		public void AddingALicenceFileIsRefusedWithItsReason()
		{
			IDrarimexSecLicenseMgr licenses = NewSystem(true).GetLicenseManager();
			string file = Path.GetTempFileName();
			File.WriteAllText(file, "licence");

			// The test expects the licensing engine to reject a plain text file, and to report a
			// missing file with a message containing "not found".
			var refused = Assert.Throws<DrarimexSecException>(() => licenses.AddLicense(file));
			Assert.Contains("could not be verified", refused.Message);
			Assert.Contains("not found", Assert.Throws<DrarimexSecException>(() => licenses.AddLicense(file + ".missing")).Message);
			Assert.Empty(licenses.GetLicenseInfoCollection(new CDrarimexSecLicenseRequest()));
		}

		[Fact]
		public void ALicenceServerRefusesTheQuery()
		{
			IDrarimexSecSystem system = NewSystem(true);
			// Assumes that nothing is listening on port 7001 of this machine, so both the query
			// and the version call fail.
			var request = new CDrarimexSecLicenseRequest { Address = "127.0.0.1", Port = 7001 };

			Assert.Contains("refused", Assert.Throws<DrarimexSecException>(() => system.GetLicenseManager().GetLicenseInfoCollection(request)).Message);
			Assert.Throws<DrarimexSecException>(() => system.GetServiceManager("127.0.0.1", 7001).GetVersionId());
		}

		[Fact]
		public void LockingDataListsThisMachinesMacAddress()
		{
			var codes = NewSystem(true).GetActivationManager().GetLockData().Cast<SLockData>()
				.Where(l => l.Type == EDrarimexLockType.LockType4).Select(l => l.Code).ToList();
			// Reads each interface's MAC address from sysfs, removes the colons and upper-cases
			// it. It takes the first address that is not all zeros, which skips loopback.
			string mac = Directory.GetDirectories("/sys/class/net").Select(d => File.ReadAllText(Path.Combine(d, "address")).Trim().Replace(":", "").ToUpperInvariant())
				.First(a => a.Trim('0') != "");

			Assert.Contains(mac, codes);
		}
	}
}
