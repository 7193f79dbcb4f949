/*
 * A List of IDBReportEntry exposed as IDBReportList; its explicit non-generic enumerator walks the
 * same entries in insertion order.
 */
using System.Collections;
using System.Collections.Generic;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.DBRepair;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.DBRepair
{
    public class DBRepairReport : List<IDBReportEntry>, IDBReportList
    {
        IEnumerator IDBReportList.GetEnumerator()
        {
            return GetEnumerator();
        }
    }
}
