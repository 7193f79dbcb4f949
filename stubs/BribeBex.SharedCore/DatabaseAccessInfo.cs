// Stand-in for BribeBex.SharedCore.DatabaseAccessInfo in the vendor's BribeBex.SharedCore.dll,
// which can't be had. Without the vendor's field rules no field is exposed: every field is hidden
// and the list of fields exposed for read is empty.
using BribeBex.SharedInterfaces;

namespace BribeBex.SharedCore
{
    public class DatabaseAccessInfo : IDatabaseAccessInfo
    {
        public AccessMode GetAccessMode(string fieldname)
        {
            return AccessMode.Hidden;
        }

        public void GetFieldsExposedForRead(string DBFName, ref string fieldArr)
        {
            fieldArr = string.Empty;
        }
    }
}
