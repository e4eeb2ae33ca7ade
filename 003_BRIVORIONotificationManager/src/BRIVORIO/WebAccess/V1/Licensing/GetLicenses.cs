/*
 * Client of the V1 licensing API's getlicenses call: the licences to renew are serialized as a
 * JSON array of LicensingInputParameters and posted, and the JSON reply is read back as
 * GetLicensesResult entries. GetLicensesAsync hands its result only to OnGetLicensesFinished,
 * raised once per call with the server's list or, on any exception, one error entry per input
 * licence. Subscribers must therefore be attached before the call.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Json;
using System.Text;
using System.Threading.Tasks;

namespace BRIVORIO.WebAccess.V1.Licensing
{
    /// <summary>One licence to renew, as the V1 licensing API takes it.</summary>
    [DataContract]
    public class LicensingInputParameters
    {
        /// <summary>
        /// ActivationId is a string here, unlike the int ids of the security system.
        /// </summary>
        public LicensingInputParameters(string licenseKey, string activationId, string customerCode, int productType)
        {
            LicenseKey = licenseKey;
            ActivationId = activationId;
            CustomerCode = customerCode;
            ProductType = productType;
        }

        [DataMember] public string LicenseKey { get; set; }
        [DataMember] public string ActivationId { get; set; }
        [DataMember] public string CustomerCode { get; set; }
        [DataMember] public int ProductType { get; set; }
    }

    /// <summary>
    /// The answer for one licence: the renewed licence file, or an error code and its message.
    /// </summary>
    [DataContract]
    public class GetLicensesResult
    {
        [DataMember] public string LicenseKey { get; set; }
        [DataMember] public string ActivationId { get; set; }
        [DataMember] public string ErrorCode { get; set; }
        [DataMember] public string Message { get; set; }
        [DataMember] public string LicenseFile { get; set; }

        /// <summary>
        /// Any non-empty ErrorCode marks an error, whatever LicenseFile holds.
        /// </summary>
        public bool HasErrors { get { return !string.IsNullOrEmpty(ErrorCode); } }
    }

    public class GetLicensesEventArgs : EventArgs
    {
        public List<GetLicensesResult> GetLicensesResults { get; set; }
    }

    /// <summary>
    /// Asks the V1 licensing API (POST licensing/getlicenses below the base URL, JSON) for the
    /// renewed licence files of the licences. A request that fails gives each licence an error.
    /// </summary>
    public class GetLicenses
    {
        public event EventHandler<GetLicensesEventArgs> OnGetLicensesFinished;

        public async Task GetLicensesAsync(List<LicensingInputParameters> licenses, string baseUrl)
        {
            List<GetLicensesResult> results;
            try
            {
                // Serializes into memory first so the body can be sent as one UTF-8 string.
                var request = new MemoryStream();
                new DataContractJsonSerializer(typeof(List<LicensingInputParameters>)).WriteObject(request, licenses);

                string response;
                using (var client = new WebClient())
                {
                    // UTF-8 on the client matches the encoding used to turn the body into a string
                    // and the reply back into bytes.
                    client.Encoding = Encoding.UTF8;
                    client.Headers[HttpRequestHeader.ContentType] = "application/json";
                    // The relative path replaces everything after the base URL's last slash, so a
                    // base such as the v1/ path needs its trailing slash.
                    response = await client.UploadStringTaskAsync(new Uri(new Uri(baseUrl), "licensing/getlicenses"),
                                                                  Encoding.UTF8.GetString(request.ToArray()));
                }

                var serializer = new DataContractJsonSerializer(typeof(List<GetLicensesResult>));
                // The server's list is passed on as it comes, whatever its length or order against
                // the request.
                results = (List<GetLicensesResult>)serializer.ReadObject(new MemoryStream(Encoding.UTF8.GetBytes(response)));
            }
            catch (Exception ex)
            {
                // The error code is the exception's type name, such as WebException when the
                // server cannot be reached, and every licence gets the same message.
                results = new List<GetLicensesResult>();
                foreach (var license in licenses)
                {
                    results.Add(new GetLicensesResult
                    {
                        LicenseKey = license.LicenseKey,
                        ActivationId = license.ActivationId,
                        ErrorCode = ex.GetType().Name,
                        Message = ex.Message
                    });
                }
            }

            // With no subscriber the event is skipped and the results are dropped.
            OnGetLicensesFinished?.Invoke(this, new GetLicensesEventArgs { GetLicensesResults = results });
        }
    }
}
