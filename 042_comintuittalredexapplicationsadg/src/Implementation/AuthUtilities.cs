/*
 * Finds a local IPv4 address to report as the request's origin, returning an empty string instead
 * of throwing.
 */
using System;
using System.Linq;
using System.Net.NetworkInformation;
using System.Net.Sockets;

namespace com.intuit.talredex.applications.adg.Authentication.Implementation
{
    public class AuthUtilities
    {
        public static String OriginatingIPAddress()
        {
            try
            {
                NetworkInterface[] adapters = NetworkInterface.GetAllNetworkInterfaces();
                if (adapters==null)
                {
                    return "";
                }
                for (int adapterIndex = 0, adapterSize = adapters.Count(); adapterIndex < adapterSize; adapterIndex++)
                {
                    NetworkInterface netAdapter = adapters[adapterIndex];
                    if (netAdapter !=null)
                    {
                        GatewayIPAddressInformationCollection gateWayInfo = netAdapter.GetIPProperties().GatewayAddresses;
                        if (gateWayInfo!=null && gateWayInfo.Count!=0)
                        {
                            UnicastIPAddressInformationCollection unicastIPInfo = netAdapter.GetIPProperties().UnicastAddresses;
                            for (int unicastIndex = 0, unicastSize = unicastIPInfo.Count(); unicastIndex < unicastSize; unicastIndex++)
                            {
                                if (unicastIPInfo[unicastIndex].Address.AddressFamily == AddressFamily.InterNetwork)
                                {
                                    return unicastIPInfo[unicastIndex].Address.ToString();
                                }
                            }
                        }
                    }
                }
                return "";
            }
            catch (Exception)
            {
                // we don't want to throw out that the getFirstIP has thrown an exception to the calling application
                return "";
            }
        }
        
    }
}
