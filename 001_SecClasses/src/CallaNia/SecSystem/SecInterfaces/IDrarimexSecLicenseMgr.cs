/*
 * Licence operations of the security system; all but AddLicense and RepairTrustedStorage take a
 * request that selects licences, and each returns void, so the wrapper program treats any
 * exception as failure.
 */
using System.Collections;
using CallaNia.SecSystem.SecClasses;

namespace CallaNia.SecSystem.SecInterfaces
{
	public interface IDrarimexSecLicenseMgr
	{
		IList GetLicenseInfoCollection(CDrarimexSecLicenseRequest request);
		void AddLicense(string filePath);
		void DeleteLicense(CDrarimexSecLicenseRequest request, string filePath);
		void RenameLicense(CDrarimexSecLicenseRequest request, IDrarimexSecLicenseInfo licenseInfo);
		void BorrowInLicense(CDrarimexSecLicenseRequest request);
		void ReturnLicense(CDrarimexSecLicenseRequest request, string filePath);
		void RenewLicenseLease(CDrarimexSecLicenseRequest request);
		void FreeLicense(CDrarimexSecLicenseRequest request);
		void RepairTrustedStorage(string repairFilePath);
	}
}
