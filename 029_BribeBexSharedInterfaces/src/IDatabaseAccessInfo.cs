using System;
using System.Runtime.InteropServices;

namespace BribeBex.SharedInterfaces
{
    /// <summary>
    /// Dual interface, so DispIds must stay stable for late-bound callers.
    /// </summary>
    [ComVisible(true)]
    [Guid("82A49212-BDA5-4EF6-9665-BD2BD3C884B6")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IDatabaseAccessInfo
    {
        //Return AccessMode for of th eindividual fields based on requirements. 
        [DispId(1)]
        AccessMode GetAccessMode(string fieldname);

        //Fill the FieldsExposedForRead object with list of fileds that 
        //need to be exposed for Read
        [DispId(2)]
        void GetFieldsExposedForRead(string DBFName, ref string fieldArr);
    }

    
}
