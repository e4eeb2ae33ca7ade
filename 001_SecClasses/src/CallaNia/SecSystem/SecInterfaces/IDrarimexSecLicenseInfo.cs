/*
 * Read-only view of one licence as the security system reports it: ids, OEM and product, serial
 * number, status, node-locked or floating type, lock type and code, licensee and company details,
 * licence, SMC and lease expiry, borrowing, version limit, heartbeat interval, its files, comments
 * and features. DisplayName alone has a setter, which fits RenameLicense taking a licence info.
 */
using System;
using System.Collections;

namespace CallaNia.SecSystem.SecInterfaces
{
	public interface IDrarimexSecLicenseInfo
	{
		int ActivationId { get; }
		int ActivationGroupId { get; }
		int GlobalId { get; }
		int OemId { get; }
		string OemName { get; }
		int ProductType { get; }
		string ProductName { get; }
		string DisplayName { get; set; }
		string SerialNumber { get; }
		ELicenseStatus Status { get; }
		ELicenseType LicenseType { get; }
		EDrarimexLockType LockType { get; }
		string LockCode { get; }
		string ClientId { get; }
		string UserName { get; }
		string CompanyName { get; }
		string CompanyAddressLine1 { get; }
		string CompanyAddressLine2 { get; }
		string CompanyCity { get; }
		string CompanyState { get; }
		string CompanyCountry { get; }
		string CompanyPostalCode { get; }
		string CustomerCode { get; }
		string CountryCode { get; }
		DateTime ExpiryDate { get; }
		DateTime SmcExpiryDate { get; }
		DateTime LeaseExpiryUTC { get; }
		bool Borrowable { get; }
		int VersionLimit { get; }
		int HeartBeatInterval { get; }
		string FilePath { get; }
		string LicensePoolPath { get; }
		string Comments { get; }
		/// <summary>The activation codes of the features, as integers.</summary>
		IList Features { get; }
		/// <summary>The feature names, in the order of Features.</summary>
		IList FeatureNames { get; }
	}
}
