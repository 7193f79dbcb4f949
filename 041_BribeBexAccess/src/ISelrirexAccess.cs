/*
 * Declares the dual COM interface through which outside callers reach this library: eight methods
 * hand back objects behind shared interfaces, and the ninth answers a yes-or-no question for a
 * year and a module character.
 */
using System;
using BribeBex.Interfaces;
using System.Runtime.InteropServices;
using BribeBex.SharedInterfaces;

namespace BribeBex.Access
{
    /// <summary>
    /// Dual lets clients bind early or call late-bound through IDispatch; the fixed GUID and DispId
    /// values are the contract compiled clients rely on, so renumbering or reordering them breaks
    /// existing callers.
    /// </summary>
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [Guid("5DC0BE6E-6B2B-41FD-B512-00E98222063C")]
    [ComVisible(true)]
    public interface ISelrirexAccess
    {
        [DispId(1)]
        IDatabaseAccessInfo CreateDatabaseAccessInfo();

        [DispId(2)]
        IDBFReader CreateDBFReader();

        [DispId(3)]
        IDBFWriter CreateDBFWriter();

        [DispId(4)]
        ITPRegistration CreateTPRegister();

        [DispId(5)]
        ISDKTelemetryMgr CreateTelemetryMgr();

        [DispId(6)]
        IClientList CreateClientList();

        [DispId(7)]
        IClient CreateClient();

        [DispId(8)]
        IDMSDataAccess CreateDMSDataAccess();

        [DispId(9)]
        bool CanUseNewApis(int taxYear,
                           char taxModuleChar);
    }
}
