/*
 * Manages e-filing types for the SQLite data layer: it deletes a set of types together with their
 * rec types, FBAR rows, estimated payments and other payments, upserts a type keyed on client,
 * form set and return type, and looks types up by client, id, state code or return type. Each
 * public method opens its own Entities context from SqliteDB and disposes it before returning, so
 * the entities it returns are detached. The private upsert overload works on a context the caller
 * passes in, and hands that context on to the child add methods. DeleteEfilingTypes only marks
 * rows as removed and leaves SaveChanges to the caller.
 */
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using System;
using AutoMapper;
using log4net;
using System.Dynamic;
using static Intuit.Applications.FENRIZA.DatabaseService.Utilities;

namespace Intuit.Applications.FENRIZA.DatabaseService
{
    public partial class SqliteDataLayer : IDataLayer
    {
        #region Private Methods

        /// <summary>
        /// Nothing is written here; the four child deletes and RemoveRange only mark entities, so
        /// the caller must call SaveChanges on the same context for the removal to take effect.
        /// </summary>
        private void DeleteEfilingTypes(Entities context, IQueryable<EfilingType> efilingTypes)
        {
            // Any runs one query, and an empty set skips every child query and the RemoveRange.
            if (efilingTypes.Any())
            {
                // The inner Select is part of the query, so the id list is evaluated by the
                // database rather than loaded first.
                this.DeleteEfilingRecTypes(context, context.EfilingRecTypes.Where(f => efilingTypes.Select(x => x.Id).Contains(f.Efilingtype)));
                // FBAR, estimated payment and other payment rows are selected the same way, by
                // their Efilingtype column matching any id in the set.
                this.DeleteEfFbar(context, context.EfFbars.Where(effb => efilingTypes.Select(eft => eft.Id).Contains(effb.Efilingtype)));
                this.DeleteEfEstimatedPayment(context, context.EfEstimatedPayments.Where(efep => efilingTypes.Select(eft => eft.Id).Contains(efep.Efilingtype)));
                this.DeleteEfOtherPayment(context, context.EfOtherPayments.Where(efop => efilingTypes.Select(eft => eft.Id).Contains(efop.Efilingtype)));
                // RemoveRange enumerates the query, loading the matching types so they can be
                // marked deleted.
                context.EfilingTypes.RemoveRange(efilingTypes);
            }
        }

        #endregion

        #region EfilingRecType

        /// <summary>
        /// deletes an eFilingRecType
        /// </summary>
        /// <param name="efilingTypeId"></param>
        /// <param name="efilingRecType"></param>
        public void DeleteEfilingRecType(long efilingTypeId, EfilingRecType efilingRecType)
        {
            // The context is disposed right after SaveChanges, so the delete is committed within
            // this call.
            using (Entities context = this.SqliteDB.GetEntities())
            {
                // Removes every rec type of the given type whose Rectype and instance match, not
                // only one row; a null instance counts as empty, so other instances are kept.
                string instanceId = efilingRecType.Instanceid ?? "";
                this.DeleteEfilingRecTypes(context, context.EfilingRecTypes.Where(e => e.Efilingtype == efilingTypeId && e.Rectype == efilingRecType.Rectype && (e.Instanceid ?? "") == instanceId));
                context.SaveChanges();
            }
        }

        #endregion

        #region EfilingType

        /// <summary>
        /// Adds a new EfilingType to the database
        /// Or updates one if it already exists
        /// </summary>
        /// <param name="efilingType"></param>
        public EfilingType AddNewEfilingType(EfilingType efilingType)
        {
            using (Entities context = this.SqliteDB.GetEntities())
            {
                // SingleOrDefault throws if two stored types share the same client, form set and
                // return type, so that triple is treated as unique; no match falls through to the
                // insert path.
                var existingEfilingType = context.EfilingTypes.Where(e => e.Efilableclient == efilingType.Efilableclient
                    && e.Formsetid == efilingType.Formsetid && e.Rtntype == efilingType.Rtntype).SingleOrDefault();
                if (existingEfilingType != null)
                {
                    // The incoming object takes the stored Id first, so SetValues copies its
                    // scalar values onto the tracked row without changing its key.
                    efilingType.Id = existingEfilingType.Id;
                    context.Entry(existingEfilingType).CurrentValues.SetValues(efilingType);
                    // SetValues does not copy the child collections, so each child is given the
                    // stored Id as its foreign key and added through its own one-argument add
                    // method.
                    foreach (var eFilingRecType in efilingType.EfilingRecTypes)
                    {
                        eFilingRecType.Efilingtype = existingEfilingType.Id;
                        this.AddNewEfilingRecType(eFilingRecType);
                    }

                    foreach (var efFbar in efilingType.EfFbars)
                    {
                        efFbar.Efilingtype = existingEfilingType.Id;
                        this.AddNewEfFbar(efFbar);
                    }

                    foreach (var efEstimatedPayment in efilingType.EfEstimatedPayments)
                    {
                        efEstimatedPayment.Efilingtype = existingEfilingType.Id;
                        this.AddNewEfEstimatedPayment(efEstimatedPayment);
                    }

                    foreach (var efOtherPayment in efilingType.EfOtherPayments)
                    {
                        efOtherPayment.Efilingtype = existingEfilingType.Id;
                        this.AddNewEfOtherPayment(efOtherPayment);
                    }

                    // This saves only the scalar update of the type; the returned object is the
                    // caller's instance with its Id set, not the tracked entity.
                    context.SaveChanges();
                    return efilingType;
                }


                // With no match, Add attaches efilingType together with the children in its
                // collections, so one SaveChanges inserts the whole graph.
                var added = context.EfilingTypes.Add(efilingType);
                context.SaveChanges();

                return added;
            }
        }

        /// <summary>
        /// Used when bulk uploading Efiling Types. Passes the context instead of having to create a new one each time.
        /// </summary>
        /// <param name="context"></param>
        /// <param name="efilingType"></param>
        /// <returns></returns>
        private EfilingType AddNewEfilingType(Entities context, EfilingType efilingType)
        {
            // This is the same upsert as the public overload, but on the caller's context, and the
            // child add methods receive that context as well.
            var existingEfilingType = context.EfilingTypes.Where(e => e.Efilableclient == efilingType.Efilableclient
                    && e.Formsetid == efilingType.Formsetid && e.Rtntype == efilingType.Rtntype).SingleOrDefault();
            if (existingEfilingType != null)
            {
                efilingType.Id = existingEfilingType.Id;
                context.Entry(existingEfilingType).CurrentValues.SetValues(efilingType);
                foreach (var eFilingRecType in efilingType.EfilingRecTypes)
                {
                    eFilingRecType.Efilingtype = existingEfilingType.Id;
                    this.AddNewEfilingRecType(context, eFilingRecType);
                }

                foreach (var efFbar in efilingType.EfFbars)
                {
                    efFbar.Efilingtype = existingEfilingType.Id;
                    this.AddNewEfFbar(context, efFbar);
                }

                foreach (var efEstimatedPayment in efilingType.EfEstimatedPayments)
                {
                    efEstimatedPayment.Efilingtype = existingEfilingType.Id;
                    this.AddNewEfEstimatedPayment(context, efEstimatedPayment);
                }

                foreach (var efOtherPayment in efilingType.EfOtherPayments)
                {
                    efOtherPayment.Efilingtype = existingEfilingType.Id;
                    this.AddNewEfOtherPayment(context, efOtherPayment);
                }

                // SaveChanges still runs once per type, so during a bulk load each type and its
                // children are committed separately rather than all at once.
                context.SaveChanges();
                return efilingType;
            }


            var added = context.EfilingTypes.Add(efilingType);
            context.SaveChanges();

            return added;
        }

        /// <summary>
        /// Gets all EfilingTypes by EfilableClient id
        /// </summary>
        /// <param name="id"></param>
        /// <returns></returns>
        public List<EfilingType> GetEfilingTypeByEfilableClientId(long id)
        {
            using (Entities context = this.SqliteDB.GetEntities())
            {
                // ToList runs the query while the context is still open; a client with no types
                // yields an empty list, not null.
                return context.EfilingTypes.Where(e => e.Efilableclient == id).ToList();
            }
        }

        /// <summary>
        /// Gets an EfilingType by id
        /// </summary>
        /// <param name="id"></param>
        /// <returns></returns>
        public EfilingType GetEfilingTypeById(long id)
        {
            using (Entities context = this.SqliteDB.GetEntities())
            {
                // Returns null when no row has this id.
                return context.EfilingTypes.Where(e => e.Id == id).FirstOrDefault();
            }
        }

        /// <summary>
        /// Gets an EfilingType by an EfilableClientId and the state code
        /// </summary>
        /// <param name="efilableClientId"></param>
        /// <param name="stateCode"></param>
        /// <returns></returns>
        public EfilingType GetEfilingTypeByStateCode(long efilableClientId, string stateCode)
        {
            using (Entities context = this.SqliteDB.GetEntities())
            {
                // Returns null when there is no match, and throws if the client has more than one
                // type with this state code.
                return context.EfilingTypes.Where(eft => eft.Efilableclient == efilableClientId
                    && eft.Statecode == stateCode).SingleOrDefault();
            }
        }

        /// <summary>
        /// Gets an EfilingType by an EfilableClientId and the return type
        /// </summary>
        /// <param name="efilableClientId"></param>
        /// <param name="returnType"></param>
        /// <returns></returns>
        public EfilingType GetEfilingTypeByReturnType(long efilableClientId, string returnType)
        {
            using (Entities context = this.SqliteDB.GetEntities())
            {
                // Upserts are keyed on form set as well as return type, so a client with two form
                // sets for one return type has two rows here and SingleOrDefault throws; no match
                // returns null.
                return context.EfilingTypes.Where(eft => eft.Efilableclient == efilableClientId
                    && eft.Rtntype == returnType).SingleOrDefault();
            }
        }

        #endregion


    }
}
