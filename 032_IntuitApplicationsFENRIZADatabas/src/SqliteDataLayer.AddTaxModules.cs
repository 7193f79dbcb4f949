/*
 * Serves a client list filtered by tax return type and stores one tax-module record per client.
 * GetTaxModuleViewData opens its own context, projects client columns into anonymous rows and
 * sorts them by name. Each public AddNew method passes a selector for its own DbSet to the generic
 * AddNewTaxModule, which either overwrites the row already held for that client or inserts a new
 * one. A caller may pass in an existing Entities context to share it; otherwise a context is
 * opened and disposed inside the call.
 */
using System;
using System.Collections.Generic;
using System.Data.Entity.Infrastructure;
using System.Linq;
using EnumStringValues;
using Intuit.Applications.FENRIZA.DatabaseService.Enums;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;

namespace Intuit.Applications.FENRIZA.DatabaseService
{
    public partial class SqliteDataLayer: IDataLayer
    {
        public IEnumerable<dynamic> GetTaxModuleViewData(string taxModuleName)
        {
            // The exempt module is matched by prefix rather than equality, so any return type that
            // begins with this string is counted as exempt.
            var exemptStringValue = TaxModuleEnum.eExempt.GetStringValue();
            using (Entities entities = SqliteDB.GetEntities())
            {
                // PASSWORD is reduced to a 1 or 0 flag for whether a hash is stored. AsEnumerable
                // moves the sort into memory, because the ordinal ignore-case comparer cannot be
                // translated into a database query.
                var clients = entities.Clients.Where(c => taxModuleName == exemptStringValue ? c.Returntype.StartsWith(exemptStringValue) : c.Returntype == taxModuleName).Select(c => new
                {      
                    MCI = c.Mci,
                    OBIRSTAIND = c.Obirstaind,
                    FIDOSTAIND = c.Fidostaind,
                    LOCKSTAIND = c.Lockstaind,
                    CLIENTNAME = c.Clientname,
                    DATAFILE = c.Datafile,
                    TELEPHONE = c.Telephone,
                    EMAIL = c.Email,
                    SSNEIN = c.Ssnein,
                    DATEMOD = c.Datemod,
                    DUEDATE = c.Duedate,
                    PREPARER = c.Preparer,
                    CITY = c.City,
                    STATE = c.State,
                    ZIPCODE = c.Zipcode,
                    EXTENSION = c.Extension,
                    CLIENTID = c.Clientid,
                    PASSWORD = c.Pshash.Length > 0 ? 1 : 0
                }).AsEnumerable().OrderBy(c => c.CLIENTNAME, StringComparer.OrdinalIgnoreCase);
                // The list must be built before the using block ends, since the query is deferred
                // and would otherwise run against a disposed context.
                return clients.ToList<dynamic>();
            }
        }

        /// <summary>
        /// Each of these wrappers differs from the others only in the DbSet selector it passes to
        /// AddNewTaxModule.
        /// </summary>
        public Individual AddNewIndividual(Individual individual)
        {
            return AddNewTaxModule<Individual>((c => c.Individuals), individual);
        }

        public IndividualNR AddNewIndividualNR(IndividualNR individualNr)
        {
            return AddNewTaxModule<IndividualNR>((c => c.IndividualNRs), individualNr);
        }

        public Organizer AddNewOrganizer(Organizer organizer)
        {
            return AddNewTaxModule<Organizer>((c => c.Organizers), organizer);
        }

        public Partnership AddNewPartnership(Partnership partnership)
        {
            return AddNewTaxModule<Partnership>((c => c.Partnerships), partnership);
        }

        public SCorporation AddNewSCorporation(SCorporation sCorporation)
        {
            return AddNewTaxModule<SCorporation>((c => c.SCorporations), sCorporation);
        }

        public Corporation AddNewCorporation(Corporation corporation)
        {
            return AddNewTaxModule<Corporation>((c => c.Corporations), corporation);
        }

        public Estate AddNewEstate(Estate estate)
        {
            return AddNewTaxModule<Estate>((c => c.Estates), estate);
        }

        public Exempt AddNewExempt(Exempt exempt)
        {
            return AddNewTaxModule<Exempt>((c => c.Exempts), exempt);
        }

        public Fiduciary AddNewFiduciary(Fiduciary fiduciary)
        {
            return AddNewTaxModule<Fiduciary>((c => c.Fiduciaries), fiduciary);
        }

        public Gift AddNewGift(Gift gift)
        {
            return AddNewTaxModule<Gift>((c => c.Gifts), gift);
        }

        public Benefit AddNewBenefit(Benefit benefit)
        {
            return AddNewTaxModule<Benefit>((c => c.Benefits), benefit);
        }

        /// <summary>
        /// Acts as an upsert keyed on Client, with the dbSet delegate choosing which table to use.
        /// </summary>
        internal T AddNewTaxModule<T>(Func<Entities, System.Data.Entity.DbSet<T>> dbSet, T taxModule, Entities entities = null)
            where T: TaxModule
        {
            Entities entitiesToUse = null;

            if (entities == null)
            {
                entitiesToUse = SqliteDB.GetEntities();
            }
            else
            {
                entitiesToUse = entities;
            }

            try
            {
                var dbSetToOperateOn = dbSet(entitiesToUse);
                // SingleOrDefault throws if a client already has more than one row in this set, so
                // at most one row per client is assumed.
                var match = dbSetToOperateOn.SingleOrDefault(f => f.Client == taxModule.Client);

                if (match != null) 
                {
                    // Replace existing data.
                    taxModule.Id = match.Id;
                    entitiesToUse.Entry(match).CurrentValues.SetValues(taxModule);
                    entitiesToUse.SaveChanges();
                    // The caller's object is returned here, not the tracked match.
                    return taxModule;
                }
                else
                {
                    T createdTaxModule = dbSetToOperateOn.Add(taxModule);
                    entitiesToUse.SaveChanges();
                    return createdTaxModule;
                }
            }
            finally
            {
                // Only a context created by this method is disposed; one passed in by the caller
                // stays open for its owner.
                if (entities == null)
                {
                    entitiesToUse.Dispose();
                }
            }
        }
    }
}
