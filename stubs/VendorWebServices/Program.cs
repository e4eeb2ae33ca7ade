// Stand-in for the vendor web services, written for this suite; the vendor's servers are not
// available here. One small HTTP program on 127.0.0.1 at the port given on its command line:
//   GET  /                              the connection check: 200 "OK"
//   POST /ew/webclient/v3/webclient.asp the activation web client: reads the posted XML
//                                       (GetLicenseFile, DeActivateLicense)
//   GET  /ew/_licmgr/licmgra_inc.asp    the same requests as a query (Action=GetLicenseFile|DeActivateLicense)
//   POST /v1/licensing/getlicenses      the V1 licensing API: a JSON array of licences to renew
// It holds no licences, so it always refuses: activation (ERR_2), deactivation (ERR_3), a request it
// cannot read (ERR_1), each in the XML the activation client reads (an ErrorCode element), and every
// licence renewal of the V1 API with an error code (E_RENEWAL_REFUSED, E_INVALID_REQUEST) and no
// licence file.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Json;
using System.Security;
using System.Text;
using System.Xml;

namespace VendorWebServices
{
    /// <summary>
    /// Serves one request at a time: Main takes each context from the HttpListener, Handle picks
    /// the answer by HTTP method and lower-cased path, an exception from Handle sets status 500,
    /// and the finally block closes every response. Activation answers depend only on the root
    /// element name of the posted XML or on the Action query value. Renewal requests are read from
    /// JSON into a list of LicenceRequest and answered with one LicenceAnswer per request, in the
    /// same order.
    /// </summary>
    [DataContract]
    public class LicenceRequest
    {
        [DataMember] public string LicenseKey { get; set; }
        [DataMember] public string ActivationId { get; set; }
        [DataMember] public string CustomerCode { get; set; }
        [DataMember] public int ProductType { get; set; }
    }

    [DataContract]
    public class LicenceAnswer
    {
        [DataMember] public string LicenseKey { get; set; }
        [DataMember] public string ActivationId { get; set; }
        [DataMember] public string ErrorCode { get; set; }
        [DataMember] public string Message { get; set; }
        [DataMember] public string LicenseFile { get; set; }
    }

    static class Program
    {
        static int Main(string[] args)
        {
            int port;
            if (args.Length < 1 || !int.TryParse(args[0], out port))
            {
                Console.Error.WriteLine("usage: VendorWebServices.exe <port>");
                return 2;
            }

            var listener = new HttpListener();
            listener.Prefixes.Add(string.Format("http://127.0.0.1:{0}/", port));
            listener.Start();
            Console.WriteLine("Vendor web services stand-in listening on http://127.0.0.1:{0}/", port);

            while (listener.IsListening)
            {
                HttpListenerContext context = listener.GetContext();
                try
                {
                    Handle(context);
                }
                catch (Exception ex)
                {
                    Console.Error.WriteLine(ex.Message);
                    context.Response.StatusCode = 500;
                }
                finally
                {
                    context.Response.Close();
                }
            }
            return 0;
        }

        static void Handle(HttpListenerContext context)
        {
            HttpListenerRequest request = context.Request;
            string path = request.Url.AbsolutePath.ToLowerInvariant();
            string body = "";
            if (request.HasEntityBody)
            {
                using (var reader = new StreamReader(request.InputStream, Encoding.UTF8))
                    body = reader.ReadToEnd();
            }
            Console.WriteLine("{0} {1}", request.HttpMethod, request.Url.PathAndQuery);

            if (request.HttpMethod == "GET" && path == "/")
                Write(context, "text/plain", "OK");
            else if (request.HttpMethod == "POST" && path == "/ew/webclient/v3/webclient.asp")
                Write(context, "text/xml", ActivationAnswer(ReadRoot(body)));
            else if (request.HttpMethod == "GET" && path == "/ew/_licmgr/licmgra_inc.asp")
                Write(context, "text/xml", ActivationAnswer(request.QueryString["Action"]));
            else if (request.HttpMethod == "POST" && path == "/v1/licensing/getlicenses")
                Write(context, "application/json", GetLicensesAnswer(body));
            else
                context.Response.StatusCode = 404;
        }

        /// <summary>The name of the posted XML's root element, or "" when it cannot be read.</summary>
        static string ReadRoot(string xml)
        {
            try
            {
                var doc = new XmlDocument();
                doc.LoadXml(xml);
                return doc.DocumentElement.Name;
            }
            catch (XmlException)
            {
                return "";
            }
        }

        static string ActivationAnswer(string requestName)
        {
            string code, message;
            switch (requestName)
            {
                case "GetLicenseFile":
                    code = "ERR_2";
                    message = "No licence can be activated for this serial number and customer code.";
                    break;
                case "DeActivateLicense":
                    code = "ERR_3";
                    message = "The deactivation code was not accepted.";
                    break;
                default:
                    code = "ERR_1";
                    message = "The request could not be read.";
                    requestName = "Unknown";
                    break;
            }
            return "<?xml version=\"1.0\" encoding=\"utf-8\"?>" +
                   "<" + requestName + "Response><ErrorCode>" + code + "</ErrorCode>" +
                   "<ErrorMessage>" + SecurityElement.Escape(message) + "</ErrorMessage></" + requestName + "Response>";
        }

        static string GetLicensesAnswer(string json)
        {
            var answers = new List<LicenceAnswer>();
            var requests = (List<LicenceRequest>)Serializer<LicenceRequest>().ReadObject(new MemoryStream(Encoding.UTF8.GetBytes(json)));
            foreach (LicenceRequest r in requests)
            {
                bool valid = !string.IsNullOrEmpty(r.LicenseKey) && !string.IsNullOrEmpty(r.ActivationId);
                answers.Add(new LicenceAnswer
                {
                    LicenseKey = r.LicenseKey,
                    ActivationId = r.ActivationId,
                    ErrorCode = valid ? "E_RENEWAL_REFUSED" : "E_INVALID_REQUEST",
                    Message = valid ? string.Format("The renewal of licence {0} was refused.", r.LicenseKey)
                                    : "The licence key and activation id are required.",
                    LicenseFile = ""
                });
            }
            var stream = new MemoryStream();
            Serializer<LicenceAnswer>().WriteObject(stream, answers);
            return Encoding.UTF8.GetString(stream.ToArray());
        }

        static DataContractJsonSerializer Serializer<T>()
        {
            return new DataContractJsonSerializer(typeof(List<T>));
        }

        static void Write(HttpListenerContext context, string contentType, string text)
        {
            byte[] bytes = Encoding.UTF8.GetBytes(text);
            context.Response.ContentType = contentType + "; charset=utf-8";
            context.Response.ContentLength64 = bytes.Length;
            context.Response.OutputStream.Write(bytes, 0, bytes.Length);
        }
    }
}
