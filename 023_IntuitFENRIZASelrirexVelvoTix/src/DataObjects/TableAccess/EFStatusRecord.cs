/*
 * A status row holding the raw date string and a parsed DateTime; only this assembly can set its
 * values.
 */
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.TableAccess;
using System;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.TableAccess
{
    internal class EFStatusRecord : IEFStatusRecord
    {
        public long EFilingId { get; internal set; }

        public string Status { get; internal set; }

        public string StatusDateStr { get; internal set; }

        public DateTime StatusDate { get; internal set; }
    }
}
