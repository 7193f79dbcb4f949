/*
 * Dual COM interface for the telemetry manager. The fixed DispIds give late-bound callers stable
 * identifiers for each AddData and RecordData overload and for the TaxYear property.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;

namespace BribeBex.SharedInterfaces
{
    [ComVisible(true)]
    [Guid("94CEAE6F-63D9-4796-8789-160A4E1A795E")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ISDKTelemetryMgr 
    {
        [DispId(1)]
        void AddData(string key, string value);

        [DispId(2)]
        void AddData(Hashtable data);

        [DispId(3)]
        void RecordData();

        [DispId(4)]
        void RecordData(Hashtable data);

        [DispId(5)]
        string TaxYear { get; set; }
    }
}
