// Stand-in for the classes of the vendor's BribeBex.Core.dll that 041 SelrirexAccess creates by
// name, which can't be had. Their interfaces call no members, so the DBF, client and DMS objects
// are plain; the stand-in holds none of the newer client APIs, so CanUseNewApis answers false.
using BribeBex.Interfaces;

namespace BribeBex.Core
{
    public class CDBFReader : IDBFReader { }

    public class CDBFWriter : IDBFWriter { }

    public class CClientList : IClientList { }

    public class CClient : IClient { }

    public class DMSDataAccess : IDMSDataAccess { }

    public class ClientDataAccess : IClientDataAccess
    {
        public bool CanUseNewApis(int taxYear, char taxModuleChar)
        {
            return false;
        }
    }
}
