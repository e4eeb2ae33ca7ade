/*
 * Renews a batch of licenses. ProcessLicensesForUpdate turns each license into
 * LicensingInputParameters and asks the web service, through GetLicenses, for new license files.
 * When the answer arrives, each result is matched back to a submitted license by serial number and
 * activation ID and wrapped as an ILicenseInfo. Any returned license file is installed by writing
 * it to a temporary file and calling SecuritySystem.AddLicense. All results are then reported in
 * one OnUpdateLicensesFinished event. CurrentLicenses holds the submitted batch between the
 * request and the answer.
 */
using BRIVORIO.NotificationManager.Licensing.Model;
using BRIVORIO.NotificationManager.Licensing.Model.Factory;
using BRIVORIO.NotificationManager.Properties;
using BRIVORIO.SecurityWrapper;
using BRIVORIO.WebAccess.V1;
using BRIVORIO.WebAccess.V1.Licensing;
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading.Tasks;

namespace BRIVORIO.NotificationManager.Licensing
{
    class LicenseUpdateProcessor
    {
        public event EventHandler<LicenseProcessingEventArgs> OnUpdateLicensesFinished;
        private void Fire_OnUpdateLicensesFinished(LicenseProcessingEventArgs e)
        {
            OnUpdateLicensesFinished?.Invoke(this, e);
        }

        private List<DpLicenseData> CurrentLicenses { get; set; }
        private GetLicenses GetLicenses { get; set; }
        /// <summary>
        /// Linear search that returns the first license matching both serial number and activation
        /// ID. It returns null when nothing matches or when no batch has been set.
        /// </summary>
        private DpLicenseData GetCurrentFromUpdateLicenses(string licenseKey, int activationId)
        {
            if (CurrentLicenses != null)
            {
                foreach (DpLicenseData license in CurrentLicenses)
                {
                    if (license.SerialNumber == licenseKey && license.ActivationId == activationId)
                        return license;
                }
            }

            return null;
        }

        /// <summary>
        /// An empty list sends no request, so OnUpdateLicensesFinished is not raised for it.
        /// </summary>
        public async Task ProcessLicensesForUpdate(List<DpLicenseData> licenses)
        {
            CurrentLicenses = licenses;

            var licensingParams = new List<LicensingInputParameters>();

            foreach (var license in CurrentLicenses)
            {
                // The activation ID goes out as a string and is parsed back to an int when results
                // return.
                var licParams = new LicensingInputParameters(license.SerialNumber,
                                                             license.ActivationId.ToString(),
                                                             license.CustomerCode,
                                                             license.ProductType);
                licensingParams.Add(licParams);
            }

            if (licensingParams.Count > 0)
            {
                GetLicenses = new GetLicenses();
                GetLicenses.OnGetLicensesFinished += GetLicenses_OnGetLicensesFinished;
                await GetLicenses.GetLicensesAsync(licensingParams, ConfigurationSettings.V1_Baseurl);
            }
        }

        private void GetLicenses_OnGetLicensesFinished(object sender, GetLicensesEventArgs e)
        {
            // Detaches and drops the request object before processing, so this handler runs once
            // per request.
            GetLicenses.OnGetLicensesFinished -= GetLicenses_OnGetLicensesFinished;
            GetLicenses = null;

            var processingResults = new List<ILicenseInfo>();
            foreach (var result in e.GetLicensesResults)
            {
                // Int32.Parse throws if ActivationId is not an integer string. A result that
                // matches no submitted license is skipped and does not appear in the event.
                var updateLicense = GetCurrentFromUpdateLicenses(result.LicenseKey, Int32.Parse(result.ActivationId));

                if (updateLicense != null)
                {
                    // This overload sets CanUpdate to true only when the service returned a
                    // license file.
                    var licenseInfo = Model.Factory.Default.CreateLicenceInfo(updateLicense,
                                                                              result.HasErrors,
                                                                              result.LicenseFile,
                                                                              result.ActivationId,
                                                                              result.Message);

                    // in this case there is a license file 
                    if (!string.IsNullOrEmpty(licenseInfo.LicenseFile))
                    {
                        string errorString;
                        // On success, CanUpdate is cleared and a success message replaces the
                        // service message. On failure, the installer's error text becomes the
                        // message, and it can be empty.
                        if (UpdateLicenseOnDisk(licenseInfo, out errorString))
                        {
                            licenseInfo.CanUpdate = false;
                            licenseInfo.Message = string.Format(Resources.LicenseUpdatedSuccessfully, updateLicense.SerialNumber);
                        }
                        else
                        {
                            licenseInfo.HasErrors = true;
                            licenseInfo.Message = errorString;
                        }
                    }

                    processingResults.Add(licenseInfo);
                }
            }

            Fire_OnUpdateLicensesFinished(new LicenseProcessingEventArgs { ProcessingResults = processingResults });
        }

        /// <summary>
        /// Writes the file as serial_newActivationId.dptlic under TEMP; for example, serial ABC and
        /// activation 42 give ABC_42.dptlic. It returns false with an empty errorString when TEMP
        /// is unset or the file is not there after writing. Otherwise it returns the result of
        /// AddLicense.
        /// </summary>
        bool UpdateLicenseOnDisk(ILicenseInfo licenseInfo, out string errorString)
        {
            bool success = false;
            errorString = "";
            string temp = System.Environment.GetEnvironmentVariable("TEMP");
            string licenseFileName = string.Format("{0}_{1}.dptlic", licenseInfo.DpLicenseData.SerialNumber, licenseInfo.NewActivationId);
            if (temp != null)
            {
                string filepath = Path.Combine(temp, licenseFileName);
                Utilities.WriteTextFile(filepath, licenseInfo.LicenseFile, false);

                if (File.Exists(filepath))
                {
                    var securitySystem = new SecuritySystem();
                    success = securitySystem.AddLicense(filepath, 
                                                       Convert.ToInt32(licenseInfo.NewActivationId), 
                                                       licenseInfo.DpLicenseData.OemId, 
                                                       licenseInfo.DpLicenseData.ProductType,
                                                       out errorString);
                    // The temporary file is deleted whatever AddLicense returned, and a failed
                    // delete is ignored so that it does not change the result.
                    try { File.Delete(filepath); }
                    catch { }
                }
            }
            return success;
        }
    }
}
