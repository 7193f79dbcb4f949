/*
 * Reads, upserts and deletes e-filing types and e-filing record types through Entity Framework
 * contexts from SqliteDB.GetEntities. Each public method opens and disposes its own context. The
 * private overloads work inside a context the caller passes in, so several steps can share one
 * unit of work. Deletion is cascaded by hand and is not saved here: first the current states and
 * states that reference the record types, then the rejects that reference those states, then the
 * record types themselves.
 */
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Enums;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using System.Collections.Generic;
using System.Linq;

namespace Intuit.Applications.FENRIZA.DatabaseService
{
    public partial class SqliteDataLayer : IDataLayer
    {
        /// <summary>
        /// Estimated-payment lookup accepts return modes 5 through 8. SingleOrDefault gives null
        /// when no row matches and throws if more than one row matches for this client and state.
        /// </summary>
        public EfilingType GetEfilingTypeForEstPmt(long efilableClientId, string stateCode)
        {
            using (Entities entities = SqliteDB.GetEntities())
            {
                return entities.EfilingTypes.Where(e => e.Efilableclient == efilableClientId &&
                                                       e.Statecode == stateCode &&
                                                        (e.Returnmode == 5 ||
                                                            e.Returnmode == 6 ||
                                                            e.Returnmode == 7 ||
                                                            e.Returnmode == 8)).SingleOrDefault();
            }
        }

        /// <summary>
        /// Works like the estimated-payment lookup but accepts only return mode 4, with the same
        /// null-or-throw behaviour of SingleOrDefault.
        /// </summary>
        public EfilingType GetEfilingTypeForOtherPmt(long efilableClientId, string stateCode)
        {
            using (Entities entities = SqliteDB.GetEntities())
            {
                return entities.EfilingTypes.Where(e => e.Efilableclient == efilableClientId &&
                                                       e.Statecode == stateCode &&
                                                        e.Returnmode == 4).SingleOrDefault();
            }
        }

        private void DeleteEfilingRecTypes(Entities context, IQueryable<EfilingRecType> efilingRecTypes)
        {
            // An empty query returns at once, so no dependent queries are built or run.
            if (efilingRecTypes.Any())
            {

                // Rows whose Efilingrectype matches one of the selected record-type ids are marked
                // for removal before the record types themselves.
                DeleteEFCurrStatuses(context, context.EfCurrentStates.Where(f => efilingRecTypes.Select(x => x.Id).Contains((long)f.Efilingrectype)));
                DeleteEFStatuses(context, context.EfStates.Where(f => efilingRecTypes.Select(x => x.Id).Contains((long)f.Efilingrectype)));
                // Nothing is saved here; the caller's SaveChanges commits the whole cascade.
                context.EfilingRecTypes.RemoveRange(efilingRecTypes);
            }
        }

        /// <summary>
        /// Upsert keyed on efiling type, rec type and instance id; SingleOrDefault throws if that
        /// key already has duplicates.
        /// </summary>
        public EfilingRecType AddNewEfilingRecType(EfilingRecType efilingRecType)
        {
            using (Entities entities = SqliteDB.GetEntities())
            {
                EfilingRecType existingEnt = entities.EfilingRecTypes.Where(e => e.Efilingtype == efilingRecType.Efilingtype &&
                                                                               e.Rectype == efilingRecType.Rectype &&
                                                                               e.Instanceid == efilingRecType.Instanceid).SingleOrDefault();
                if (existingEnt != null)
                {
                    // Gives the incoming object the existing key, so SetValues copies the new
                    // values without trying to change the tracked entity's Id.
                    efilingRecType.Id = existingEnt.Id;
                    entities.Entry(existingEnt).CurrentValues.SetValues(efilingRecType);

                    // Each incoming state is relinked to the existing record's id and stored
                    // through the AddNewEfStatus overload that takes no context.
                    for (int i = 0; i < efilingRecType.EfStates.Count; i++)
                    {
                        EfState state = efilingRecType.EfStates.ElementAt(i);
                        state.Efilingrectype = efilingRecType.Id;
                        AddNewEfStatus(state);
                    }
                    entities.SaveChanges();
                    // Returns the caller's object, now carrying the existing Id, not the tracked
                    // entity.
                    return efilingRecType;
                }
                else
                {
                    // No match, so the object is inserted; after SaveChanges it carries any key
                    // the store generated.
                    var returnEFRecType = entities.EfilingRecTypes.Add(efilingRecType);
                    entities.SaveChanges();
                    return returnEFRecType;
                }
            }
        }

        /// <summary>
        /// Same upsert as the public version, but it runs in the caller's context and stores states
        /// through the context-taking AddNewEfStatus. It still calls SaveChanges itself.
        /// </summary>
        private EfilingRecType AddNewEfilingRecType(Entities context, EfilingRecType efilingRecType)
        {
            EfilingRecType existingEnt = context.EfilingRecTypes.Where(e => e.Efilingtype == efilingRecType.Efilingtype &&
                                                                               e.Rectype == efilingRecType.Rectype &&
                                                                               e.Instanceid == efilingRecType.Instanceid).SingleOrDefault();
            if (existingEnt != null)
            {
                efilingRecType.Id = existingEnt.Id;
                context.Entry(existingEnt).CurrentValues.SetValues(efilingRecType);

                for (int i = 0; i < efilingRecType.EfStates.Count; i++)
                {
                    EfState state = efilingRecType.EfStates.ElementAt(i);
                    state.Efilingrectype = efilingRecType.Id;
                    AddNewEfStatus(context, state);
                }
                context.SaveChanges();
                return efilingRecType;
            }
            else
            {
                var returnEFRecType = context.EfilingRecTypes.Add(efilingRecType);
                context.SaveChanges();
                return returnEFRecType;
            }
        }

        public EfilingRecType GetEfilingRecTypeByEfilingTypeId(long id, DBRecTypeEnum eDBRecType)
        {
            using (Entities entities = SqliteDB.GetEntities())
            {
                // The enum member's name is the stored Rectype text. It is computed outside the
                // lambda, so the query compares against a plain string.
                string recType = eDBRecType.ToString();
                // FirstOrDefault returns an arbitrary one of several instance ids sharing this
                // type, or null.
                return entities.EfilingRecTypes.Where(e => e.Efilingtype == id && e.Rectype == recType).FirstOrDefault();
            }
        }

        /// <summary>
        /// Service to return rec types by efiling type id
        /// </summary>
        public List<EfilingRecType> GetEfilingRecTypeByEfilingTypeId(long id)
        {
            using (Entities entities = SqliteDB.GetEntities())
            {
                // Returns an empty list when the efiling type has no record types.
                return entities.EfilingRecTypes.Where(e => e.Efilingtype == id).ToList();
            }
        }

        /// <summary>
        /// Service to return rec type by Id
        /// </summary>
        public EfilingRecType GetEfilingRecTypeById(long id)
        {
            using (Entities entities = SqliteDB.GetEntities())
            {
                return entities.EfilingRecTypes.Where(e => e.Id == id).FirstOrDefault();
            }
        }

        private void DeleteEFStatuses(Entities context, IQueryable<EfState> efStatuses)
        {

            if (efStatuses.Any())
            {
                // Rejects that point at these states are removed before the states they reference.
                DeleteEFRejects(context, context.EfRejects.Where(f => efStatuses.Select(x => x.Id).Contains((long)f.Efstate)));
                context.EfStates.RemoveRange(efStatuses);
            }
        }

        private void DeleteEFCurrStatuses(Entities context, IQueryable<EfCurrentState> efCurrStatus)
        {
            if (efCurrStatus.Any())
            {
                context.EfCurrentStates.RemoveRange(efCurrStatus);
            }
        }
    }
}
