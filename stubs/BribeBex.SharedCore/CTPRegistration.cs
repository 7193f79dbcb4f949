// Stand-in for BribeBex.SharedCore.CTPRegistration in the vendor's BribeBex.SharedCore.dll, which
// can't be had. It is the SDK's licence gate (app registration and consent), so the stand-in always
// refuses: no app is registered and every registration is denied.
using System;
using BribeBex.SharedInterfaces;

namespace BribeBex.SharedCore
{
    public class CTPRegistration : ITPRegistration
    {
        public bool IsRegistered()
        {
            return false;
        }

        public bool IsRegistered(string appId, int taxYear)
        {
            return false;
        }

        public TPSDKStatus Register(string appName, string appId, string taxYear)
        {
            return TPSDKStatus.ConsentDenied;
        }

        public TPSDKStatus Register(string appName, string appId, string taxYear, IntPtr parentHwnd)
        {
            return TPSDKStatus.ConsentDenied;
        }
    }
}
