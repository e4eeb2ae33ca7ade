using System.Net.NetworkInformation;

namespace BRIVORIO.WebAccess
{
    public static class Web
    {
        /// <summary>True when a network connection other than the loopback is up.</summary>
        public static bool IsValidInternetConnection()
        {
            return NetworkInterface.GetIsNetworkAvailable();
        }
    }
}
