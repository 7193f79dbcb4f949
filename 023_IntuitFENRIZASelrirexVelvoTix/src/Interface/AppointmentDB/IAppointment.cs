/*
 * A COM dual interface describing one appointment; Appointment implements it, and
 * IAppointmentAccess both takes and returns it. The fixed Guid is the interface's identity for COM
 * clients, so changing it, or reordering members and thus the vtable, breaks existing callers.
 */
using System;
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB
{

    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("F280D30E-76E1-4A39-A6AA-478B43AE7401")]
    public interface IAppointment
    {
        int AppointmentID { get; set; }

        int PreparerID { get; set; }

        string ClientID { get; set; }
        string ClientName { get; set; }
        string ClientPhone { get; set; }
        int TaxModule { get; set; }
        bool IsClientInDB { get; set; }

        int AppointmentDetailID { get; set; }

        int AppointmentType { get; set; }

        DateTime AppointmentDateTime { get; set; }

        string AppointmentLocation { get; set; }

        int AppointmentDuration { get; set; }

        string AppointmentContact { get; set; }

        string Comment { get; set; }

        bool IsRecurring { get; set; }

        int RecurringDetailID { get; set; }
    }

}
