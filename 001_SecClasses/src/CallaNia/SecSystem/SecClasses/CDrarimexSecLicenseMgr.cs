/*
 * Each public operation checks its input, then runs the engine call through Run. Run logs an
 * EngineException as an error and rethrows it as DrarimexSecException; other exception types pass
 * through unchanged. The activation manager, the service controller and the service manager also
 * use Run. Operations on one licence refuse a request whose ActivationId is below 0.
 */
using System;
using System.Collections;
using System.IO;
using CallaNia.SecSystem.SecInterfaces;
using Drarimex.Engine;

namespace CallaNia.SecSystem.SecClasses
{
	/// <summary>
	/// Checks each request, hands the licence operation to the licensing engine and turns its
	/// failures into DrarimexSecException.
	/// </summary>
	public class CDrarimexSecLicenseMgr : IDrarimexSecLicenseMgr
	{
		/// <summary>
		/// Internal and static so the other managers can wrap their engine calls in the same way.
		/// </summary>
		internal static void Run(string operation, Action action)
		{
			try
			{
				action();
			}
			catch (EngineException ex)
			{
				CDrarimexSecErrLogger.Log(operation, ex.Message, EDrarimexLogLevel.eError);
				throw new DrarimexSecException(ex.Message, ex);
			}
		}

		private static void Check(CDrarimexSecLicenseRequest request, bool needsActivationId)
		{
			// A new request has ActivationId -1, so it is refused wherever an activation ID is
			// needed. 0 is accepted.
			if (request == null || (needsActivationId && request.ActivationId < 0))
			{
				throw new DrarimexSecException("The licence request is not valid.");
			}
		}

		/// <summary>The licences the request names, each as an IDrarimexSecLicenseInfo.</summary>
		public IList GetLicenseInfoCollection(CDrarimexSecLicenseRequest request)
		{
			// Listing licences does not need an activation ID.
			Check(request, false);
			ArrayList list = new ArrayList();
			Run("GetLicenseInfoCollection", () =>
			{
				// The engine returns every licence at that address and port, and the filter is
				// applied here. For example, OemId 1 with ProductType -1 keeps every licence of
				// OEM 1.
				foreach (LicenseRecord record in LicensingEngine.QueryLicenses(request.Address, request.Port))
				{
					if ((request.OemId == -1 || request.OemId == record.OemId) && (request.ProductType == -1 || request.ProductType == record.ProductType))
					{
						list.Add(new CDrarimexSecLicenseInfo(record));
					}
				}
			});
			return list;
		}

		public void AddLicense(string filePath)
		{
			// Only a null or empty path is refused here. Whether the file exists is left to the
			// engine.
			if (string.IsNullOrEmpty(filePath))
			{
				throw new DrarimexSecException("No licence file was given.");
			}
			Run("AddLicense", () => LicensingEngine.AddLicenseFile(filePath));
		}

		public void DeleteLicense(CDrarimexSecLicenseRequest request, string filePath)
		{
			Check(request, true);
			Run("DeleteLicense", () => LicensingEngine.DeleteLicense(request.ActivationId, request.Address));
			// The local file is deleted only after the engine call returns. If the engine throws,
			// Run rethrows and the file stays.
			if (!string.IsNullOrEmpty(filePath) && File.Exists(filePath))
			{
				File.Delete(filePath);
			}
		}

		public void RenameLicense(CDrarimexSecLicenseRequest request, IDrarimexSecLicenseInfo licenseInfo)
		{
			Check(request, true);
			if (licenseInfo == null || string.IsNullOrEmpty(licenseInfo.DisplayName))
			{
				throw new DrarimexSecException("The licence name is not valid.");
			}
			// The new name is read from licenseInfo.DisplayName, so the caller sets it there
			// before calling.
			Run("RenameLicense", () => LicensingEngine.RenameLicense(request.ActivationId, request.Address, licenseInfo.DisplayName));
		}

		public void BorrowInLicense(CDrarimexSecLicenseRequest request)
		{
			Check(request, true);
			Run("BorrowInLicense", () => LicensingEngine.BorrowLicense(request.ActivationId, request.Address, request.Port));
		}

		public void ReturnLicense(CDrarimexSecLicenseRequest request, string filePath)
		{
			Check(request, true);
			Run("ReturnLicense", () => LicensingEngine.ReturnLicense(request.ActivationId, request.Address, request.Port));
		}

		public void RenewLicenseLease(CDrarimexSecLicenseRequest request)
		{
			Check(request, true);
			Run("RenewLicenseLease", () => LicensingEngine.RenewLease(request.ActivationId, request.Address, request.Port));
		}

		public void FreeLicense(CDrarimexSecLicenseRequest request)
		{
			Check(request, true);
			Run("FreeLicense", () => LicensingEngine.FreeLicense(request.ActivationId, request.Address, request.Port));
		}

		public void RepairTrustedStorage(string repairFilePath)
		{
			// The repair file must exist before the engine is called, and the message names the
			// path.
			if (string.IsNullOrEmpty(repairFilePath) || !File.Exists(repairFilePath))
			{
				throw new DrarimexSecException("The repair file was not found: " + repairFilePath);
			}
			Run("RepairTrustedStorage", () => LicensingEngine.RepairTrustedStorage(repairFilePath));
		}
	}
}
