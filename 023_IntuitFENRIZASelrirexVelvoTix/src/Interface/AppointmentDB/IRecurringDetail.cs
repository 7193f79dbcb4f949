/*
 * A COM dual interface for a recurrence rule; RecurringDetail implements it, and
 * IAppointmentAccess returns, adds and fetches it by RecurringDetailID. StartTime and EndTime are
 * DateTime values, and the integer fields are not constrained here.
 */
using System;
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("A5ACE674-D9AF-4819-AE52-888F3533ADBC")]
    public interface IRecurringDetail
    {
        int RecurringDetailID { get; set; }

        DateTime StartTime { get; set; }

        DateTime EndTime { get; set; }

        int Occurs { get; set; }

        int Switch { get; set; }

        int EveryX { get; set; }

        int DayOf { get; set; }

        int EveryOccur { get; set; }
    }
}
