/*
 * A List of recurrence records exposed through IRecurringDetailList; the constructor only starts
 * an empty list.
 */
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB;
using System.Collections.Generic;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.AppointmentDB
{
    public class RecurringDetailList : List<IRecurringDetail>, IRecurringDetailList
    {
        public RecurringDetailList()
            : base()
        {

        }
    }
}
