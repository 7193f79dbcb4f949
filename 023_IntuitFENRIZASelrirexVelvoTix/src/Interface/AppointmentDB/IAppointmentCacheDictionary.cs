/*
 * A COM view of a string-keyed map of appointment summaries, implemented by
 * AppointmentCacheDictionary through Dictionary's members.
 */
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("0B44A404-576A-46A8-87E7-633E8119E208")]
    public interface IAppointmentCacheDictionary
    {
        int Count { get; }

        void Add(string key, IAppointmentCache appointmentCache);

        bool ContainsKey(string key);

        bool Remove(string key);

        /// <summary>
        /// Read-only to COM. With the Dictionary implementation a missing key throws
        /// KeyNotFoundException, so call ContainsKey first.
        /// </summary>
        IAppointmentCache this[string key] { get;  }
    }
}
