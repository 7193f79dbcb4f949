using otpnet.Remoting.Core;
using System;
using System.Collections.Generic;
using System.Net;
using System.Reflection;
using System.Security.Principal;

namespace otpnet.Remoting.Methods
{
    public static class Static
    {
        public static ClientInfo GetClientInfo()
        {
            return new ClientInfo()
            {
                HostName = GetHostName(),
                UserName = GetLoginName(),
                Assemblies = GetExecutingAssembly(),
            };
        }

        public static List<Assembly> GetExecutingAssembly()
        {
            return new List<Assembly>() { Assembly.GetEntryAssembly() };
        }

        public static string GetHostName()
        {
            return Dns.GetHostName();
        }

        public static string GetLoginName()
        {
            return System.Environment.UserName;
        }
    }
}
