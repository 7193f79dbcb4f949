using System.Runtime.InteropServices;

namespace BribeBex.Interfaces
{
    /// <summary>
    /// The Core objects that SelrirexAccess creates by name and hands to COM clients.
    /// </summary>
    [ComVisible(true)]
    public interface IDBFReader { }

    [ComVisible(true)]
    public interface IDBFWriter { }

    [ComVisible(true)]
    public interface IClientList { }

    [ComVisible(true)]
    public interface IClient { }

    [ComVisible(true)]
    public interface IDMSDataAccess { }

    /// <summary>
    /// Tells whether a tax year and module (its one-letter code) can use the newer client APIs.
    /// </summary>
    [ComVisible(true)]
    public interface IClientDataAccess
    {
        bool CanUseNewApis(int taxYear, char taxModuleChar);
    }
}
