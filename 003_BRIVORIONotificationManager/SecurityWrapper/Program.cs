/*
 * Command-line wrapper around the security system: Main picks one of two commands by argument
 * count and name. Each command starts the system, does its work, calls UnInit and saves a result
 * file whose HasErrors also sets the exit code, 0 or 1. Exceptions inside a command are caught and
 * saved as the error message; a usage error returns 2 and saves nothing.
 */
using CallaNia.SecSystem.SecClasses;
using CallaNia.SecSystem.SecInterfaces;
using System;
using System.Globalization;

namespace BRIVORIO.SecurityWrapper
{
    /// <summary>
    /// Runs the security system for the notification manager and hands the results back in the
    /// XML files of DpLicenseData.cs:
    ///   /WriteLicenses                                          writes the local licences
    ///   /AddLicense "file" activationId oemId productType       adds a licence file
    /// </summary>
    static class Program
    {
        static int Main(string[] args)
        {
            // Command names compare case-insensitively; any other count or name falls through to
            // the usage line.
            if (args.Length == 1 && args[0].Equals("/WriteLicenses", StringComparison.OrdinalIgnoreCase))
                return WriteLicenses() ? 0 : 1;

            if (args.Length == 5 && args[0].Equals("/AddLicense", StringComparison.OrdinalIgnoreCase))
                return AddLicense(args[1], args[2], args[3], args[4]) ? 0 : 1;

            Console.Error.WriteLine("usage: BRIVORIO.SecurityWrapper.exe /WriteLicenses | /AddLicense \"file\" activationId oemId productType");
            return 2;
        }

        static IDrarimexSecSystem StartSecuritySystem()
        {
            // Init receives the current UI culture id and false for isServer.
            var secSystem = new CDrarimexSecSystem();
            secSystem.Init(CultureInfo.CurrentUICulture.LCID, false);
            return secSystem;
        }

        internal static bool WriteLicenses()
        {
            var data = new DpLicenseDatas();
            try
            {
                IDrarimexSecSystem secSystem = StartSecuritySystem();
                // The request is created with none of its fields set, unlike the one AddLicense
                // builds.
                foreach (IDrarimexSecLicenseInfo info in secSystem.GetLicenseManager().GetLicenseInfoCollection(new CDrarimexSecLicenseRequest()))
                {
                    // Only these ten fields are copied; lock type, lock code and the rest stay out
                    // of the file.
                    data.Licenses.Add(new DpLicenseData
                    {
                        DisplayName = info.DisplayName,
                        CustomerCode = info.CustomerCode,
                        ProductName = info.ProductName,
                        SerialNumber = info.SerialNumber,
                        Status = (int)info.Status,
                        ExpiryDate = info.ExpiryDate,
                        SmcExpiryDate = info.SmcExpiryDate,
                        ProductType = info.ProductType,
                        OemId = info.OemId,
                        ActivationId = info.ActivationId
                    });
                }
                secSystem.UnInit();
            }
            catch (Exception ex)
            {
                // Licences read before the exception stay in the list and are saved along with the
                // error.
                data.HasErrors = true;
                data.ErrorMessage = ex.Message;
            }
            data.Save();
            return !data.HasErrors;
        }

        /// <summary>
        /// Adds the licence file, then checks that the security system lists the licence of the
        /// activation id for the OEM and product type.
        /// </summary>
        internal static bool AddLicense(string file, string activationId, string oemId, string productType)
        {
            var data = new DpAddLicenseData();
            try
            {
                // int.Parse throws on a non-numeric argument before the system starts, and the
                // catch records that message.
                var request = new CDrarimexSecLicenseRequest
                {
                    ActivationId = int.Parse(activationId),
                    OemId = int.Parse(oemId),
                    ProductType = int.Parse(productType)
                };

                IDrarimexSecSystem secSystem = StartSecuritySystem();
                secSystem.GetLicenseManager().AddLicense(file);

                bool found = false;
                foreach (IDrarimexSecLicenseInfo info in secSystem.GetLicenseManager().GetLicenseInfoCollection(request))
                    found |= info.ActivationId == request.ActivationId;
                secSystem.UnInit();

                // The not-found error is thrown after UnInit, so the system is already shut down
                // when the catch records it.
                if (!found)
                    throw new InvalidOperationException(string.Format("The licence with activation id {0} was not found after it was added.", activationId));
            }
            catch (Exception ex)
            {
                data.HasErrors = true;
                data.ErrorMessage = ex.Message;
            }
            data.Save();
            return !data.HasErrors;
        }
    }
}
