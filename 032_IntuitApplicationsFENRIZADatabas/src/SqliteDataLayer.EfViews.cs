/*
 * Reads rows of the e-file view and the top-status view, reads clients' OLA values, and sets a
 * client's lock flag, each in its own short-lived entity context from SqliteDB. Every read method
 * calls ToList inside its using block, so rows are fetched before the context is disposed and
 * callers get plain in-memory lists. GetEFViewData and GetEFViewDataCore project the same columns,
 * the first into anonymous objects and the second into CoreEFView. The three Core readers share
 * one projection and differ only in the status filter they add.
 */
using AutoMapper;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using log4net;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Intuit.Applications.FENRIZA.DatabaseService
{
    public partial class SqliteDataLayer : IDataLayer
    {
        /// <summary>
        /// Returns anonymous objects, so callers can only reach the columns by reflection or
        /// dynamic binding, not by a named type.
        /// </summary>
        public IEnumerable<object> GetEFViewData()
        {
            using (var context = this.SqliteDB.GetEntities())
            {
                // PASSWORD exposes only whether a password hash is present: 1 when Pshash has any
                // characters, otherwise 0, so the hash itself never leaves this query.
                return context.EfViews.Select(v => new
                {
                    FIDOSTAIND = v.Fidostaind,
                    LOCKSTAIND = v.Lockstaind,
                    CLIENTNAME = v.Clientname,
                    FEFHDPSSN = v.Ssnein,
                    EFATTCHIND = v.Efattchind,
                    FEFMCLHPHO = v.Fefmclhpho,
                    EFSTATUS_STATUS = v.Status,
                    EFSNXTSTEP = v.Efsnxtstep1,
                    EFMAIN_AASTSTAIND = v.Aaststaind,
                    RTNTYPE = v.Rtntype,                   
                    FEFHDRIT = v.Fefhdrit,
                    FEFDMETH = v.Fefdmeth,
                    FEFREFUND = v.Fefrefund,
                    SCHDISTNUM = v.Schdistnum,
                    EFSUBMISID = v.Efsubmisid,
                    STSDATE = v.Statusdate, // for e-filed returns        
                    FEFHDCLST = v.Fefhdclst,
                    FEFMFRTYPE = v.Fefmfrtype,
                    FEFHDPAY = v.Fefhdpay,
                    FEFCPBD = v.Fefcpbd,
                    STATECODE = v.Statecode,
                    RECTYPE = v.Rectype,
                    CLIENTID = v.Clientid,
                    PASSWORD = (v.Pshash.Length > 0) ? 1 : 0,
                    FEFHDEEFIN = v.Fefhdeefin,
                    FORMSETID = v.Formsetid,
                    DATAFILE = v.Datafile
                }).ToList();
            }                
        }

        /// <summary>
        /// Returns an unexecuted query tied to the caller's context; the caller must enumerate it
        /// before disposing that context.
        /// </summary>
        private IQueryable<CoreEFView> GetEFViewDataCore(Entities context)
        {
            return context.EfViews.Select(v => new CoreEFView
            {
                FIDOSTAIND = v.Fidostaind,
                LOCKSTAIND = v.Lockstaind,
                CLIENTNAME = v.Clientname,
                FEFHDPSSN = v.Ssnein,
                EFATTCHIND = v.Efattchind,
                FEFMCLHPHO = v.Fefmclhpho,                
                EFSTATUS_STATUS = v.Status,
                EFSNXTSTEP = v.Efsnxtstep1,
                EFMAIN_AASTSTAIND = v.Aaststaind,
                RTNTYPE = v.Rtntype,
                FEFHDRIT = v.Fefhdrit,
                FEFDMETH = v.Fefdmeth,
                FEFREFUND = v.Fefrefund,
                SCHDISTNUM = v.Schdistnum,
                EFSUBMISID = v.Efsubmisid,
                STSDATE = v.Statusdate, // for e-filed returns        
                FEFHDCLST = v.Fefhdclst,
                FEFMFRTYPE = v.Fefmfrtype,
                FEFHDPAY = v.Fefhdpay,
                FEFCPBD = v.Fefcpbd,
                STATECODE = v.Statecode,
                RECTYPE = v.Rectype,
                CLIENTID = v.Clientid,
                PASSWORD = (v.Pshash.Length > 0) ? 1 : 0,
                FEFHDEEFIN = v.Fefhdeefin,
                FORMSETID = v.Formsetid,
                DATAFILE = v.Datafile
            });
        }

        public IEnumerable<object> GetEFViewDataCoreAll()
        {
            using (var context = this.SqliteDB.GetEntities())
            {
                // ToList runs the query here, while the context is still open.
                return GetEFViewDataCore(context).ToList();
            }
        }

        public IEnumerable<object> GetEFViewDataCorePending(string acceptedStatus)
        {
            using (var context = this.SqliteDB.GetEntities())
            {
                // The filter is composed onto the shared projection before ToList. Rows whose
                // status is not exactly acceptedStatus are kept, so these are the returns not yet
                // accepted.
                return GetEFViewDataCore(context).Where(v => v.EFSTATUS_STATUS != acceptedStatus).ToList();
            }
        }

        public IEnumerable<object> GetEFViewDataCoreAccepted(string acceptedStatus)
        {
            using (var context = this.SqliteDB.GetEntities())
            {
                // The complement of the pending filter: only rows whose status equals
                // acceptedStatus.
                return GetEFViewDataCore(context).Where(v => v.EFSTATUS_STATUS == acceptedStatus).ToList();
            }
        }

        public IEnumerable<EfTopStatusView> GetEFTopStatusViewData()
        {
            using (var context = this.SqliteDB.GetEntities())
            {
                // Loads every row of the top-status view with no filter or projection.
                return context.EfTopStatusViews.ToList();
            }
        }

        public List<OlaData> GetOlaAuthData(int olaFlag1, int olaFlag2)
        {
            using (var context = this.SqliteDB.GetEntities())
            {
                // Keeps clients whose Ola equals either flag. For example, flags 1 and 2 return
                // clients with Ola 1 or 2, and passing the same value twice gives one match set.
                return context.Clients.Where(c => c.Ola == olaFlag1 || c.Ola == olaFlag2)
                    .Select(c => new OlaData
                    {
                        ClientId = c.Clientid,
                        OlaAuth = c.Ola
                    })
                    .ToList();
            }
        }

        public void SetLockStatus(string clientId, bool lockStatus)
        {
            try
            {
                using (var context = this.SqliteDB.GetEntities())
                {
                    // SingleOrDefault yields null when no client has this id and throws when more
                    // than one does.
                    var client = context.Clients.Where(c => c.Clientid == clientId).SingleOrDefault();
                    // An unknown client id makes the call do nothing and save nothing.
                    if (client != null)
                    {
                        // The boolean is stored as an integer, 1 for locked and 0 for unlocked.
                        client.Lockstaind = lockStatus ? 1 : 0;
                        context.Entry(client).CurrentValues.SetValues(client);
                        context.SaveChanges();
                    }
                }
            }
            catch (Exception e)
            {
                // The exception is logged and then rethrown with its original stack, so callers
                // still see the failure.
                _Logger.Error(e);
                throw;
            }
        }
    }
}
