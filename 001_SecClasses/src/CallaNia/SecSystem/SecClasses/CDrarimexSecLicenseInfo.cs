/*
 * Presents one licence record of the licensing engine. Every property except DisplayName reads the
 * record each time it is called. DisplayName is copied once and can be changed by the caller;
 * CDrarimexSecLicenseMgr.RenameLicense then sends it to the engine. The enum properties are direct
 * casts of the engine's numbers, and the feature lists are copied on each read.
 */
using System;
using System.Collections;
using CallaNia.SecSystem.SecInterfaces;
using Drarimex.Engine;

namespace CallaNia.SecSystem.SecClasses
{
	/// <summary>One licence record of the licensing engine, as the callers see it.</summary>
	public class CDrarimexSecLicenseInfo : IDrarimexSecLicenseInfo
	{
		/// <summary>
		/// Assigned only in the constructor.
		/// </summary>
		private readonly LicenseRecord m_Record;

		/// <summary>
		/// Internal, so only this assembly creates instances. In the code shown, that is
		/// GetLicenseInfoCollection.
		/// </summary>
		internal CDrarimexSecLicenseInfo(LicenseRecord record)
		{
			m_Record = record;
			// A copy, so changing DisplayName here leaves the engine record as it is.
			DisplayName = record.DisplayName;
		}

		public int ActivationId { get { return m_Record.ActivationId; } }
		public int ActivationGroupId { get { return m_Record.ActivationGroupId; } }
		public int GlobalId { get { return m_Record.GlobalId; } }
		public int OemId { get { return m_Record.OemId; } }
		public string OemName { get { return m_Record.OemName; } }
		public int ProductType { get { return m_Record.ProductType; } }
		public string ProductName { get { return m_Record.ProductName; } }
		/// <summary>Set here first; RenameLicense hands the new name to the engine.</summary>
		public string DisplayName { get; set; }
		public string SerialNumber { get { return m_Record.SerialNumber; } }
		/// <summary>
		/// This cast and the two below need the engine's numbers to match ELicenseStatus,
		/// ELicenseType and EDrarimexLockType.
		/// </summary>
		public ELicenseStatus Status { get { return (ELicenseStatus)m_Record.Status; } }
		public ELicenseType LicenseType { get { return (ELicenseType)m_Record.LicenseType; } }
		public EDrarimexLockType LockType { get { return (EDrarimexLockType)m_Record.LockType; } }
		public string LockCode { get { return m_Record.LockCode; } }
		public string ClientId { get { return m_Record.ClientId; } }
		public string UserName { get { return m_Record.UserName; } }
		public string CompanyName { get { return m_Record.CompanyName; } }
		public string CompanyAddressLine1 { get { return m_Record.CompanyAddressLine1; } }
		public string CompanyAddressLine2 { get { return m_Record.CompanyAddressLine2; } }
		public string CompanyCity { get { return m_Record.CompanyCity; } }
		public string CompanyState { get { return m_Record.CompanyState; } }
		public string CompanyCountry { get { return m_Record.CompanyCountry; } }
		public string CompanyPostalCode { get { return m_Record.CompanyPostalCode; } }
		public string CustomerCode { get { return m_Record.CustomerCode; } }
		public string CountryCode { get { return m_Record.CountryCode; } }
		public DateTime ExpiryDate { get { return m_Record.ExpiryDate; } }
		public DateTime SmcExpiryDate { get { return m_Record.SmcExpiryDate; } }
		public DateTime LeaseExpiryUTC { get { return m_Record.LeaseExpiryUTC; } }
		public bool Borrowable { get { return m_Record.Borrowable; } }
		public int VersionLimit { get { return m_Record.VersionLimit; } }
		public int HeartBeatInterval { get { return m_Record.HeartBeatInterval; } }
		public string FilePath { get { return m_Record.FilePath; } }
		public string LicensePoolPath { get { return m_Record.LicensePoolPath; } }
		public string Comments { get { return m_Record.Comments; } }
		/// <summary>
		/// Returns a new ArrayList on every call. Changing it does not change the record's list,
		/// though the items themselves are the same objects.
		/// </summary>
		public IList Features { get { return new ArrayList(m_Record.Features); } }
		public IList FeatureNames { get { return new ArrayList(m_Record.FeatureNames); } }
	}
}
