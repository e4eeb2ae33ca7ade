// Stand-in for the third-party licensing engine and the licence servers that the security system
// classes drive, written for this suite; the real engine is not available here.
// It is a licence check and a licence server, so it always refuses: it verifies no licence file,
// grants nothing (borrow, renew, free, return, repair of trusted storage, deactivation) and every
// licence server refuses the query. Its local licence store starts empty; only a test's own call
// (PutRecord) puts a record into it. The machine's locking data and the licence service's running
// state are real.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net.NetworkInformation;
using System.Security.Cryptography;
using System.Text;

namespace Drarimex.Engine
{
    /// <summary>A refusal or failure of the engine, with the engine's error code.</summary>
    public class EngineException : Exception
    {
        public int Code { get; private set; }

        public EngineException(int code, string message) : base(message)
        {
            Code = code;
        }
    }

    /// <summary>One licence record of the local licence store.</summary>
    public class LicenseRecord
    {
        public int ActivationId;
        public int ActivationGroupId;
        public int GlobalId;
        public int OemId;
        public string OemName = "";
        public int ProductType;
        public string ProductName = "";
        public string DisplayName = "";
        public string SerialNumber = "";
        public int Status;
        public int LicenseType;
        public int LockType;
        public string LockCode = "";
        public string ClientId = "";
        public string UserName = "";
        public string CompanyName = "";
        public string CompanyAddressLine1 = "";
        public string CompanyAddressLine2 = "";
        public string CompanyCity = "";
        public string CompanyState = "";
        public string CompanyCountry = "";
        public string CompanyPostalCode = "";
        public string CustomerCode = "";
        public string CountryCode = "";
        public DateTime ExpiryDate = DateTime.MaxValue;
        public DateTime SmcExpiryDate = DateTime.MaxValue;
        public DateTime LeaseExpiryUTC = DateTime.MaxValue;
        public bool Borrowable;
        public int VersionLimit;
        public int HeartBeatInterval;
        public string FilePath = "";
        public string LicensePoolPath = "";
        public string Comments = "";
        public List<int> Features = new List<int>();
        public List<string> FeatureNames = new List<string>();
    }

    /// <summary>A locking device of this machine: the lock type and its code.</summary>
    public class LockDevice
    {
        public int Type;
        public string Code;
    }

    public static class LicensingEngine
    {
        public const int LockTypeMacAddress = 4;
        public const int LockTypeMachineId = 12;

        public const int ErrFileNotFound = 2;
        public const int ErrNotVerified = 10;
        public const int ErrRefused = 11;
        public const int ErrServerRefused = 12;
        public const int ErrNotFound = 13;

        private static readonly List<LicenseRecord> s_Store = new List<LicenseRecord>();
        private static bool s_ServiceRunning;

        /// <summary>Puts a licence record into the local store. Only tests call this.</summary>
        public static void PutRecord(LicenseRecord record)
        {
            lock (s_Store) s_Store.Add(record);
        }

        /// <summary>
        /// The licences of the local store (address empty) or of the licence server at the
        /// address, which refuses the query.
        /// </summary>
        public static IList<LicenseRecord> QueryLicenses(string address, int port)
        {
            if (!string.IsNullOrEmpty(address))
                throw new EngineException(ErrServerRefused, string.Format("The licence server {0}:{1} refused the query.", address, port));
            lock (s_Store) return s_Store.ToList();
        }

        /// <summary>Verifies a licence file before it is added. No file verifies.</summary>
        public static void AddLicenseFile(string filePath)
        {
            if (!File.Exists(filePath))
                throw new EngineException(ErrFileNotFound, "The licence file was not found: " + filePath);
            throw new EngineException(ErrNotVerified, "The licence file could not be verified: " + Path.GetFileName(filePath));
        }

        public static void DeleteLicense(int activationId, string address)
        {
            if (!string.IsNullOrEmpty(address)) throw Refusal("delete");
            lock (s_Store)
            {
                if (s_Store.RemoveAll(r => r.ActivationId == activationId) == 0)
                    throw new EngineException(ErrNotFound, "No licence with activation id " + activationId + ".");
            }
        }

        public static void RenameLicense(int activationId, string address, string name)
        {
            if (!string.IsNullOrEmpty(address)) throw Refusal("rename");
            lock (s_Store)
            {
                LicenseRecord rec = s_Store.FirstOrDefault(r => r.ActivationId == activationId);
                if (rec == null) throw new EngineException(ErrNotFound, "No licence with activation id " + activationId + ".");
                rec.DisplayName = name;
            }
        }

        public static void BorrowLicense(int activationId, string address, int port) { throw Refusal("borrow"); }
        public static void ReturnLicense(int activationId, string address, int port) { throw Refusal("return"); }
        public static void RenewLease(int activationId, string address, int port) { throw Refusal("renew"); }
        public static void FreeLicense(int activationId, string address, int port) { throw Refusal("free"); }
        public static void RepairTrustedStorage(string repairFile) { throw Refusal("repair of trusted storage with " + Path.GetFileName(repairFile)); }
        public static string Deactivate(int activationId) { throw Refusal("deactivation"); }

        /// <summary>The licence server at the address refuses every request.</summary>
        public static int GetServerVersion(string address, int port)
        {
            throw new EngineException(ErrServerRefused, string.Format("The licence server {0}:{1} refused the query.", address, port));
        }

        public static bool HasBorrowedLicenses()
        {
            lock (s_Store) return s_Store.Any(r => r.LeaseExpiryUTC != DateTime.MaxValue);
        }

        public static bool ServiceRunning
        {
            get { return s_ServiceRunning; }
        }

        public static void StartService() { s_ServiceRunning = true; }
        public static void StopService() { s_ServiceRunning = false; }

        /// <summary>This machine's locking data: each MAC address and a machine id.</summary>
        public static IList<LockDevice> GetLockDevices()
        {
            var list = new List<LockDevice>();
            foreach (NetworkInterface nic in NetworkInterface.GetAllNetworkInterfaces())
            {
                byte[] mac = nic.GetPhysicalAddress().GetAddressBytes();
                if (mac.Length == 0 || mac.All(b => b == 0)) continue;
                string code = BitConverter.ToString(mac).Replace("-", "");
                if (!list.Any(d => d.Code == code))
                    list.Add(new LockDevice { Type = LockTypeMacAddress, Code = code });
            }
            list.Add(new LockDevice { Type = LockTypeMachineId, Code = MachineId() });
            return list;
        }

        private static string MachineId()
        {
            string source = Environment.MachineName;
            if (File.Exists("/etc/machine-id")) source = File.ReadAllText("/etc/machine-id").Trim();
            using (SHA1 sha = SHA1.Create())
            {
                byte[] hash = sha.ComputeHash(Encoding.UTF8.GetBytes(source));
                return BitConverter.ToString(hash, 0, 8).Replace("-", "");
            }
        }

        private static EngineException Refusal(string what)
        {
            return new EngineException(ErrRefused, "The licensing engine refused the " + what + ".");
        }
    }
}
