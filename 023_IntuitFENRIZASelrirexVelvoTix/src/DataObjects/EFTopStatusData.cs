/*
 * Flattens one EfTopStatusView row into an IEFTopStatusData, parsing its status date with a format
 * the caller supplies; EFTopStatusDataList is a bare List of these.
 */
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface;
using System;
using System.Collections.Generic;
using System.Globalization;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects
{
    internal class EFTopStatusData : IEFTopStatusData
    {
        internal EFTopStatusData(EfTopStatusView view, string dateStorageFormat)
        {
            // Splitting on '.' keeps only the leading chunk, so "1234.2" gives "1234" and an id
            // without a dot is kept whole; a null Clientid throws.
            var chunks = view.Clientid.Split('.');
            ClientNum = chunks[0];
            EFId = view.Rectype;
            InstanceId = view.Instanceid;
            SubmissionId = view.Submissionid;
            Status = view.Status;
            StatusDateStr = view.Statusdate;
            // For a null or empty date, StatusDate keeps default(DateTime) while StatusDateStr
            // holds the raw value; a non-matching string makes ParseExact throw.
            if (!String.IsNullOrEmpty(view.Statusdate))
            {
                // Convert the database date string into a DateTime using the format the 
                // date is stored in the database
                StatusDate = DateTime.ParseExact(view.Statusdate, dateStorageFormat, CultureInfo.InvariantCulture);
            }
        }
        public string ClientNum { get; set; }

        public string EFId { get; set; }

        public string InstanceId { get; set; }

        public string SubmissionId { get; set; }

        public string Status { get; set; }

        public string StatusDateStr { get; set; }

        public DateTime StatusDate { get; set; }

    }

    internal class EFTopStatusDataList : List<IEFTopStatusData>, IEFTopStatusDataList
    {
    } 
}
