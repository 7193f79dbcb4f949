/*
 * Reads and writes e-filing status rows (EfState) and their reject rows (EfReject) through an
 * Entities context. Each public method opens its own context from SqliteDB.GetEntities, queries or
 * changes it, saves and disposes it, so the entities it returns are detached. Adds are upserts: a
 * status is matched by rec type and Stsrelid, a reject by Rejectnum and Efstate, and a match is
 * overwritten in place while a miss is added. Reconciliation compares an incoming rec type's
 * statuses with stored ones by Stsrelid.
 */
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using System.Collections.Generic;
using System.Linq;

namespace Intuit.Applications.FENRIZA.DatabaseService
{
    public partial class SqliteDataLayer : Interfaces.IDataLayer
    {
        /// <summary>
        /// If the two sets of Stsrelid values differ in either direction, every stored status of
        /// the existing rec type goes to DeleteEFStatuses, not only the differing ones, and nothing
        /// is inserted here. Example: stored {1,2}, incoming {2,3} gives delete list {1} and insert
        /// list {3}, so statuses 1 and 2 are both passed on. Equal sets leave the store unchanged.
        /// </summary>
        public void ReconcileEfStatusesByRecType(EfilingRecType incomingEfilingRecType, EfilingRecType existingEfilingRecType)
        {
            using (Entities _entities = SqliteDB.GetEntities())
            {
                if (existingEfilingRecType == null)
                {
                    return;
                }
                var existingEfStates = _entities.EfStates.Where(e => e.Efilingrectype == existingEfilingRecType.Id).ToList();
                var incomingEfStates = incomingEfilingRecType.EfStates;
                var statusDeleteList = existingEfStates.Where(p => incomingEfStates.All(p2 => p2.Stsrelid != p.Stsrelid)).ToList();
                // The insert list only feeds the Any check below; its rows are never added.
                var statusInsertList = incomingEfStates.Where(p => existingEfStates.All(p2 => p2.Stsrelid != p.Stsrelid)).ToList();
                if (statusDeleteList.Any() || statusInsertList.Any())
                {
                    DeleteEFStatuses(_entities, _entities.EfStates.Where(e => existingEfilingRecType.Id == e.Efilingrectype));
                    _entities.SaveChanges();
                }
            }
           
        }
        /// <summary>
        /// A status is passed on only if it belongs to rec type id and its Id is in efStatusIds; an
        /// empty array matches nothing.
        /// </summary>
        public void DeleteEfilingRecTypeStatuses(long id, long[] efStatusIds)
        {
            using (Entities _entities = SqliteDB.GetEntities())
            {
                DeleteEFStatuses(_entities, _entities.EfStates.Where(s => s.Efilingrectype.Equals(id) && efStatusIds.Contains(s.Id)));
                _entities.SaveChanges();
            }
        }
        /// <summary>
        /// SingleOrDefault throws if more than one stored row shares the rec type and Stsrelid.
        /// </summary>
        public EfState AddNewEfStatus(EfState efStatus)
        {
            using (Entities _entities = SqliteDB.GetEntities())
            {
                var existingEfStatus = _entities.EfStates.Where(e => e.Efilingrectype == efStatus.Efilingrectype && e.Stsrelid == efStatus.Stsrelid).SingleOrDefault();
                EfState efStatusRet;
                if (existingEfStatus != null)
                {
                    // The stored Id is copied first so SetValues leaves the tracked row's key
                    // unchanged; the caller's object, not the tracked row, is returned.
                    efStatus.Id = existingEfStatus.Id;
                    _entities.Entry(existingEfStatus).CurrentValues.SetValues(efStatus);
                    efStatusRet = efStatus;
                }
                else
                {
                    efStatusRet=_entities.EfStates.Add(efStatus);
                }
                _entities.SaveChanges();
                return efStatusRet;
            }
        }
        /// <summary>
        /// Same upsert on the caller's context; its SaveChanges also commits any other changes the
        /// caller has pending there.
        /// </summary>
        private  EfState AddNewEfStatus(Entities context, EfState efStatus)
        {          
                var existingEfStatus = context.EfStates.Where(e => e.Efilingrectype == efStatus.Efilingrectype && e.Stsrelid == efStatus.Stsrelid).SingleOrDefault();
                EfState efStatusRet;
                if (existingEfStatus != null)
                {
                    efStatus.Id = existingEfStatus.Id;
                    context.Entry(existingEfStatus).CurrentValues.SetValues(efStatus);
                    efStatusRet = efStatus;
                }
                else
                {
                    efStatusRet = context.EfStates.Add(efStatus);
                }
                context.SaveChanges();
                return efStatusRet;
        }
        public List<EfState> GetEfStatusByEfilingRecTypeId(long id)
        {
            using (Entities _entities = SqliteDB.GetEntities())
            {
                var query = _entities.EfStates
                    .Where(e => e.Efilingrectype == id);

                return query.ToList();
            }
        }

        public EfState GetEfStatusById(long id)
        {
            using (Entities _entities = SqliteDB.GetEntities())
            { 
                var query = _entities.EfStates
                    .Where(e => e.Id == id);

                // Returns null when no row has this Id.
                return query.FirstOrDefault();
            }
        }
        public List<EfState> GetAllEfStatuses()
        {
            using (Entities _entities = SqliteDB.GetEntities())
            {
                var query= _entities.EfStates;
                return query.ToList();
            }
        }
        /// <summary>
        /// Only marks the rows for removal; the caller must call SaveChanges. Any runs a separate
        /// query first.
        /// </summary>
        private  void DeleteEFRejects(Entities context, IQueryable<EfReject> efRejects)
        {
            if (efRejects.Any())
            {
                context.EfRejects.RemoveRange(efRejects);
            }
        }

        public EfReject AddNewEfReject(EfReject efReject)
        {
            using (Entities _entities = SqliteDB.GetEntities())
            {
                // FirstOrDefault means duplicate matches do not throw here, unlike the status
                // upsert; only the first match is updated.
                var existingEfReject = _entities.EfRejects.Where(f => f.Rejectnum == efReject.Rejectnum && f.Efstate == efReject.Efstate).FirstOrDefault();
                if (existingEfReject != null)
                {
                    efReject.Id = existingEfReject.Id;
                    _entities.Entry(existingEfReject).CurrentValues.SetValues(efReject);
                    _entities.SaveChanges();
                    return efReject;
                }
                else
                {
                    var efrejectRet=_entities.EfRejects.Add(efReject);
                    _entities.SaveChanges();
                    return efrejectRet;
                }  
            }
        }
        /// <summary>
        /// Efstate on a reject holds the owning status's Id.
        /// </summary>
        public List<EfReject> GetEfRejectByEfStatusId(long id)
        {
            using (Entities _entities = SqliteDB.GetEntities())
            {
                var query = _entities.EfRejects
                    .Where(e => e.Efstate == id);

                return query.ToList();
            }
        }

        public EfReject GetEfRejectById(long id)
        {
            using (Entities _entities = SqliteDB.GetEntities())
            {
                var query = _entities.EfRejects
                    .Where(e => e.Id == id);

                return query.FirstOrDefault();
            }
        }
    }
}
