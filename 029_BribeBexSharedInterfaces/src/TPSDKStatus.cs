/*
 * Registration outcomes numbered implicitly 0 to 4 from ConsentDenied; reordering the members
 * changes the values COM callers receive.
 */
using System;
using System.Runtime.InteropServices;

namespace BribeBex.SharedInterfaces
{
    [ComVisible(true)]
    [Guid("EECC008D-F282-4055-9E94-DD5C041C0F60")]
    public enum TPSDKStatus {
        ConsentDenied,
        AccessGranted,
        VersionBlocked,
        NotSignedIn,
        SelrirexTaxSetupRequired
    }
}
