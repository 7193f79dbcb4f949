/*
 * Reads and writes e-filing lookup data and per-client tax-module records through the shared
 * Entity Framework context _context, as one part of the partial data-layer class. The lookup
 * methods filter reference tables by user type, state or preparer and fall back to professional
 * rows when a client-specific query finds nothing. Each tax-module kind has a per-client reader
 * built on the generic getTaxModules filter, a reader for a set of client ids, and a save that
 * commits whatever the context already tracks. The generic helpers at the end pick a table by the
 * entity type's name.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Dynamic.Core;
using System.Diagnostics;
using System.Reflection;
using System.Data.Entity;
using AutoMapper;

using System.Data.SQLite;

using Intuit.Applications.FENRIZA.Common;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
using Intuit.Applications.FENRIZA.DatabaseService.Dtos;
using Intuit.Applications.FENRIZA.DatabaseService.Enums;
using Intuit.Applications.FENRIZA.DatabaseService.Helpers;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Entities;
using Intuit.Applications.FENRIZA.DatabaseService.Services;
using Intuit.Applications.FENRIZA.DatabaseService.Models;
using Intuit.Applications.FENRIZA.DatabaseService.Models.DataReceiving;
using Intuit.Applications.FENRIZA.DatabaseService.Models.DataSending;
using Intuit.Applications.FENRIZA.DatabaseService.Models.TaxAuthority;
using Intuit.Applications.ProSeries.AvengerReports.Models;

using static Intuit.Applications.FENRIZA.Common.StringValue;
using static Intuit.Applications.FENRIZA.DatabaseService.EntityGenerator;
using static Intuit.Applications.FENRIZA.DatabaseService.Helpers.TaxModuleHelper;
using static Intuit.Applications.FENRIZA.DatabaseService.Helpers.ReportModelHelper;

namespace Intuit.Applications.FENRIZA.DatabaseService
{
	public partial class SqliteDataLayer : IDataLayer
	{
        #region Main Functions

        #region EFiling

        /// <summary>
        /// Finds e-filing types for the user type stored on the client row and uses the
        /// professional list when that finds none. A client whose type has no rows therefore gets
        /// the same result as an unknown client. Rows are ordered by EfilingId.
        /// </summary>
        public List<EfilingType> GetEfilingTypesWithFilter(int clientID)
        {
            // FirstOrDefault gives null for an unknown id. The client type is then null, so the
            // query below finds no rows and an unknown id falls back to the professional list.
            Client efilableUserType = _context.Client.FirstOrDefault(f => f.ClientId == clientID);
            var clientType = efilableUserType?.ClientType;

            IQueryable<EfilingType> efilingTypes = _context.EfilingType
                                          .Where(type => type.UserType == clientType)
                                          .OrderBy(t => t.EfilingId);

            // Any() runs one query and the final ToList another, so each call reads the table at
            // least twice.
            if (!efilingTypes.Any())
                efilingTypes = _context.EfilingType
                              .Where(type => type.UserType == (int)Enums.UserType.Professional)
                              .OrderBy(t => t.EfilingId);

            // AsNoTracking returns detached rows; changing them and then calling SaveChanges does
            // not write them back.
            return efilingTypes.AsNoTracking().ToList();
        }

        /// <summary>
        /// Unlike the filtered variant, this always uses professional rows and orders them by name
        /// instead of by id.
        /// </summary>
        public List<EfilingType> GetEfilingTypes()
        {
            return _context.EfilingType
                .Where(t => t.UserType == (int)UserType.Professional)
                .OrderBy(t => t.EfilingName).AsNoTracking().ToList();
        }

        public List<EfileMeansOfSubmission> GetEfileMeansOfSubmissions()
        {
            return _context.EfileMeansOfSubmission
                .OrderBy(t => t.EfileMeansOfSubmissionName).AsNoTracking().ToList();
        }

        /// <summary>
        /// Same lookup and fallback as GetEfilingTypesWithFilter, taking a long client id.
        /// </summary>
        public List<EfilingType> GetEfilingTypes(long efilableClientId)
        {
            Client efilableUserType = _context.Client.FirstOrDefault(f => f.ClientId == efilableClientId);
            var clientType = efilableUserType?.ClientType;

            IQueryable<EfilingType> efilingTypes = _context.EfilingType
                                          .Where(type => type.UserType == clientType)
                                          .OrderBy(t => t.EfilingId);

            if (!efilingTypes.Any())
                efilingTypes = _context.EfilingType
                              .Where(type => type.UserType == (int)Enums.UserType.Professional)
                              .OrderBy(t => t.EfilingId);

            return efilingTypes.AsNoTracking().ToList();
        }

        public List<EfilingRecipientType> GetEfilingRecipientTypes()
        {
            return _context.EfilingRecipientType
                .OrderBy(t => t.EfilingRecipientTypeId).AsNoTracking().ToList();
        }

        /// <summary>
        /// Applies the client-type-then-professional fallback to the rec-type table; an unknown
        /// client id again gets the professional rows because its client type is null.
        /// </summary>
        public List<EfilingRecType> GetEfilingRecTypesWithFilter(int clientID)
        {

            Client efilableUserType = _context.Client.FirstOrDefault(f => f.ClientId == clientID);

            var clientType = efilableUserType?.ClientType;
            IQueryable<EfilingRecType> efilingRecTypes = _context.EfilingRecType
                                                         .Where(type => type.UserType == clientType)
                                                         .OrderBy(t => t.EfilingId);

            if (!efilingRecTypes.Any())
                efilingRecTypes = _context.EfilingRecType
                                  .Where(type => type.UserType == (int)Enums.UserType.Professional)
                                  .OrderBy(t => t.EfilingId);

            return efilingRecTypes.AsNoTracking().ToList();
        }

        /// <summary>
        /// Returns professional rec types ordered by Name, not by EfilingId as in the filtered
        /// variant.
        /// </summary>
        public List<EfilingRecType> GetEfilingRecTypes()
        {
            return _context.EfilingRecType
                .Where(t => t.UserType == (int)UserType.Professional)
                .OrderBy(t => t.Name).AsNoTracking().ToList();
        }

        /// <summary>
        /// Matches status rows on the loaded client's ClientType and falls back to professional
        /// rows when none match.
        /// </summary>
        public List<EfState> GetEfStatusesWithFilter(int clientID)
        {
            Client efilableUserType = _context.Client.FirstOrDefault(f => f.ClientId == clientID);

            IQueryable<EfState> efStatuses = _context.EfState
                                             .Where(type => type.UserType == efilableUserType.ClientType)
                                             .OrderBy(t => t.EfilingId);

            if (!efStatuses.Any())
                efStatuses = _context.EfState
                             .Where(type => type.UserType == (int)Enums.UserType.Professional)
                             .OrderBy(t => t.EfilingId);

            return efStatuses.AsNoTracking().ToList();
        }

        public List<EfState> GetEfStatuses()
        {
            return _context.EfState
                .Where(t => t.UserType == (int)UserType.Professional)
                .OrderBy(t => t.StatusName).AsNoTracking().ToList();
        }

        /// <summary>
        /// The state-code filter is applied to both the client-type query and the professional
        /// fallback, so the fallback only returns rows for the requested state. For example, a
        /// client type with no rows for a given code gets the professional rows for that same code,
        /// and an empty list when that code has no professional rows either.
        /// </summary>
        public List<EfState> GetEfStatuses(long efilableClientId, string stateCode)
        {

            Client efilableUserType = _context.Client.FirstOrDefault(f => f.ClientId == efilableClientId);

            IQueryable<EfState> efStatuses = _context.EfState
                                             .Where(type => type.UserType == efilableUserType.ClientType)
                                             .Where(type => type.StateCode == stateCode)
                                             .OrderBy(t => t.EfilingId);

            if (!efStatuses.Any())
                efStatuses = _context.EfState
                             .Where(type => type.UserType == (int)Enums.UserType.Professional)
                             .Where(type => type.StateCode == stateCode)
                             .OrderBy(t => t.EfilingId);


            return efStatuses.AsNoTracking().ToList();
        }

        /// <summary>
        /// Upper-cases both sides so that a lower-case code such as "ca" still matches rows stored
        /// as "CA".
        /// </summary>
        public List<EfilingType> GetEfilingStatesForState(String StateCode)
        {
            return _context.EfilingStatesForState
                .Where(t => t.StateCode.ToUpper() == StateCode.ToUpper())
                .OrderBy(t => t.EfilingId).AsNoTracking().ToList();
        }

        /// <summary>
        /// Upper-cases both user names before comparing, so the lookup ignores letter case.
        /// </summary>
        public List<EfilingType> GetEfilingStatesForPreparers(String UserName)
        {
            return _context.EfilingStatesForPreparers
                .Where(t => t.PreparerUserName.ToUpper() == UserName.ToUpper())
                .OrderBy(t => t.EfilingId).AsNoTracking().ToList();
        }

        /// <summary>
        /// Replaces a preparer's e-filing state list. Existing rows for the user name are deleted
        /// and committed, then one row per bureau is inserted and committed. The returned list is
        /// built from the input bureaus, not re-read from the database.
        /// </summary>
        public List<EfilingType> AddEfilingStatesForPreparers(String UserName, List<EfServiceBureau> efServiceBureaus)
        {
            // This delete matches the user name exactly, without the upper-casing that
            // GetEfilingStatesForPreparers uses.
            var removedItems = _context.EfilingStatesForPreparers.Where(t => t.PreparerUserName == UserName);
            _context.EfilingStatesForPreparers.RemoveRange(removedItems);
            // The deletion is saved on its own, so if building or saving the new rows fails, the
            // preparer is left with no rows.
            _context.SaveChanges();

            // EfilingName must hold a numeric id string; for example, "12" becomes EfilingId 12.
            // Select is lazy, so a non-numeric value throws during AddRange, after the deletion
            // above has been committed.
            var addedItems = efServiceBureaus.Select(x => new EfilingStatesForPreparer()
            {
                EfilingId = Convert.ToInt64(x.EfilingName),
                PreparerUserName = UserName
            });
            _context.EfilingStatesForPreparers.AddRange(addedItems);
            _context.SaveChanges();
            // Maps the same bureaus a second time, using EfilingDisplayText as the name, so the
            // result mirrors the request rather than the stored data.
            return efServiceBureaus.Select(x => new EfilingType()
            {
                EfilingId = Convert.ToInt64(x.EfilingName),
                EfilingName = x.EfilingDisplayText
            }).ToList();
        }

        #endregion

        #region WorkInProgress

        #region Individual        

        /// <summary>
        /// getTaxModules limits rows to this client and, unless includeDeleted is true, to
        /// RecordIndicator.Active; the year filter is added after that. All rows share one
        /// ClientId, so the ascending ClientId order leaves their relative order to the database.
        /// </summary>
        public List<Individual> GetIndividuals(long clientId, bool includeDeleted, int year)
        {
            return getTaxModules<Individual>(clientId, includeDeleted)
                    .Where(t => t.TaxYear == year)
                    .OrderBy(t => t.ClientId).ToList();
        }

        /// <summary>
        /// Selects rows for a set of client ids in one query, where Contains becomes an IN list. No
        /// RecordIndicator filter is applied, so deleted rows come back too, and an empty id set
        /// yields an empty list. Results are sorted by ClientId descending, the reverse of the
        /// single-client readers.
        /// </summary>
        public List<Individual> GetIndividuals(IEnumerable<long> ids, int year)
        {
           return _context.Set<Individual>().Where(entity => ids.Contains(entity.ClientId))
                 .Where(entity => entity.TaxYear == year)
                 .OrderByDescending(entity => entity.ClientId).ToList();
        }


        /// <summary>
        /// Like every Save method here, this only commits changes the context already tracks and
        /// returns the same object it was given.
        /// </summary>
        public Individual SaveIndividual(Individual taxModule) { return saveTaxModule<Individual>(taxModule); }

        #endregion

        #region Partnership


        /// <summary>
        /// Same active/year filtering as GetIndividuals, applied to partnership rows.
        /// </summary>
        public List<Partnership> GetPartnerships(long clientId, bool includeDeleted, int year)
        {
            return getTaxModules<Partnership>(clientId, includeDeleted)
                    .Where(t => t.TaxYear == year)
                    .OrderBy(t => t.ClientId).ToList();
        }

        public List<Partnership> GetPartnerships(IEnumerable<long> ids, int year)
        {
            return _context.Set<Partnership>().Where(entity => ids.Contains(entity.ClientId))
                          .Where(entity => entity.TaxYear == year)
                          .OrderByDescending(entity => entity.ClientId).ToList();
        }

        public Partnership SavePartnership(Partnership taxModule) { return saveTaxModule<Partnership>(taxModule); }        

        #endregion

        #region Corporation


        public List<Corporation> GetCorporations(long clientId, bool includeDeleted, int year)
        {
            return getTaxModules<Corporation>(clientId, includeDeleted)
                    .Where(t => t.TaxYear == year)
                    .OrderBy(t => t.ClientId).ToList();
        }

        public List<Corporation> GetCorporations(IEnumerable<long> ids, int year)
        {
            return _context.Set<Corporation>().Where(entity => ids.Contains(entity.ClientId))
                           .Where(entity => entity.TaxYear == year)
                           .OrderByDescending(entity => entity.ClientId).ToList();
        }

        public Corporation SaveCorporation(Corporation taxModule) { return saveTaxModule<Corporation>(taxModule); }

        #endregion

        #region SCorporation
        /// <summary>
        /// Same pattern for S-corporation rows; includeDeleted true also returns non-active
        /// records.
        /// </summary>
        public List<SCorporation> GetSCorporations(long clientId, bool includeDeleted, int year)
        {
            return getTaxModules<SCorporation>(clientId, includeDeleted)
                    .Where(t => t.TaxYear == year)
                    .OrderBy(t => t.ClientId).ToList();
        }

        public List<SCorporation> GetSCorporations(IEnumerable<long> ids, int year)
        {
            return _context.Set<SCorporation>().Where(entity => ids.Contains(entity.ClientId))
                           .Where(entity => entity.TaxYear == year)
                           .OrderByDescending(entity => entity.ClientId).ToList();
        }

        public SCorporation SaveSCorporation(SCorporation taxModule) { return saveTaxModule<SCorporation>(taxModule); }
        #endregion

        #region IndividualNR


        /// <summary>
        /// Same pattern for IndividualNR rows.
        /// </summary>
        public List<IndividualNR> GetIndividualNRs(long clientId, bool includeDeleted, int year)
        {
            return getTaxModules<IndividualNR>(clientId, includeDeleted)
                    .Where(t => t.TaxYear == year)
                    .OrderBy(t => t.ClientId).ToList();
        }

        public List<IndividualNR> GetIndividualNRs(IEnumerable<long> ids, int year)
        {
            return _context.Set<IndividualNR>().Where(entity => ids.Contains(entity.ClientId))
                           .Where(entity => entity.TaxYear == year)
                           .OrderByDescending(entity => entity.ClientId).ToList();
        }

        public IndividualNR SaveIndividualNR(IndividualNR taxModule) { return saveTaxModule<IndividualNR>(taxModule); }
        #endregion

        #region Fiduciary


        public List<Fiduciary> GetFiduciaries(long clientId, bool includeDeleted, int year)
        {
            return getTaxModules<Fiduciary>(clientId, includeDeleted)
                    .Where(t => t.TaxYear == year)
                    .OrderBy(t => t.ClientId).ToList();
        }

        public List<Fiduciary> GetFiduciaries(IEnumerable<long> ids, int year)
        {
            return _context.Set<Fiduciary>().Where(entity => ids.Contains(entity.ClientId))
                           .Where(entity => entity.TaxYear == year)
                           .OrderByDescending(entity => entity.ClientId).ToList();
        }

        public Fiduciary SaveFiduciary(Fiduciary taxModule) { return saveTaxModule<Fiduciary>(taxModule); }
        #endregion

        #region Estate


        /// <summary>
        /// Same pattern for estate rows.
        /// </summary>
        public List<Estate> GetEstates(long clientId, bool includeDeleted, int year)
        {
            return getTaxModules<Estate>(clientId, includeDeleted)
                    .Where(t => t.TaxYear == year)
                    .OrderBy(t => t.ClientId).ToList();
        }

        public List<Estate> GetEstates(IEnumerable<long> ids, int year)
        {
            return _context.Set<Estate>().Where(entity => ids.Contains(entity.ClientId))
                           .Where(entity => entity.TaxYear == year)
                           .OrderByDescending(entity => entity.ClientId).ToList();
        }

        public Estate SaveEstate(Estate taxModule) { return saveTaxModule<Estate>(taxModule); }
        #endregion

        #region Gift


        public List<Gift> GetGifts(long clientId, bool includeDeleted, int year)
        {
            return getTaxModules<Gift>(clientId, includeDeleted)
                    .Where(t => t.TaxYear == year)
                    .OrderBy(t => t.ClientId).ToList();
        }

        public List<Gift> GetGifts(IEnumerable<long> ids, int year)
        {
            return _context.Set<Gift>().Where(entity => ids.Contains(entity.ClientId))
                           .Where(entity => entity.TaxYear == year)
                           .OrderByDescending(entity => entity.ClientId).ToList();
        }

        public Gift SaveGift(Gift taxModule) { return saveTaxModule<Gift>(taxModule); }
        #endregion

        #region Exempt


        /// <summary>
        /// Same pattern for exempt rows.
        /// </summary>
        public List<Exempt> GetExempts(long clientId, bool includeDeleted, int year)
        {
            return getTaxModules<Exempt>(clientId, includeDeleted)
                    .Where(t => t.TaxYear == year)
                    .OrderBy(t => t.ClientId).ToList();
        }

        public List<Exempt> GetExempts(IEnumerable<long> ids, int year)
        {
            return _context.Set<Exempt>().Where(entity => ids.Contains(entity.ClientId))
                           .Where(entity => entity.TaxYear == year)
                           .OrderByDescending(entity => entity.ClientId).ToList();
        }

        public Exempt SaveExempt(Exempt taxModule) { return saveTaxModule<Exempt>(taxModule); }
        #endregion

        #region Organizer


        public List<Organizer> GetOrganizers(long clientId, bool includeDeleted, int year)
        {
            return getTaxModules<Organizer>(clientId, includeDeleted)
                    .Where(t => t.TaxYear == year)
                    .OrderBy(t => t.ClientId).ToList();
        }

        public List<Organizer> GetOrganizers(IEnumerable<long> ids, int year)
        {
            return _context.Set<Organizer>().Where(entity => ids.Contains(entity.ClientId))
                           .Where(entity => entity.TaxYear == year)
                           .OrderByDescending(entity => entity.ClientId).ToList();
        }

        public Organizer SaveOrganizer(Organizer taxModule) { return saveTaxModule<Organizer>(taxModule); }
        #endregion

        #region BenefitPlan


        /// <summary>
        /// Same pattern for benefit rows.
        /// </summary>
        public List<Benefit> GetBenefits(long clientId, bool includeDeleted, int year)
        {
            return getTaxModules<Benefit>(clientId, includeDeleted)
                    .Where(t => t.TaxYear == year)
                    .OrderBy(t => t.ClientId).ToList();
        }

        public List<Benefit> GetBenefits(IEnumerable<long> ids, int year)
        {
            return _context.Set<Benefit>().Where(entity => ids.Contains(entity.ClientId))
                           .Where(entity => entity.TaxYear == year)
                           .OrderByDescending(entity => entity.ClientId).ToList();
        }

        public Benefit SaveBenefit(Benefit taxModule) { return saveTaxModule<Benefit>(taxModule); }
        #endregion

        #region AppExpDataExempt

        /// <summary>
        /// Returns the first row for the client, or null when there is none. The row is tracked, so
        /// edits made to it are written by a later SaveAppExpDataExempt.
        /// </summary>
        public AppExpDataExempt GetAppExpDataExempt(long clientID)
        {
            return _context.AppExpDataExempt.FirstOrDefault(f => f.ClientId == clientID);
        }

        /// <summary>
        /// Passes through saveTaxModule, which requires AppExpDataExempt to derive from TaxModule.
        /// </summary>
        public AppExpDataExempt SaveAppExpDataExempt(AppExpDataExempt taxModule)
        {
            return saveTaxModule<AppExpDataExempt>(taxModule);
        }

        #endregion

        #region AppExpDataTaxDollars

        /// <summary>
        /// Tracked single-row lookup that returns null when the client has no row.
        /// </summary>
        public AppExpDataTaxDollars GetAppExpDataTaxDollars(long clientID)
        {
            return _context.AppExpDataTaxDollars.FirstOrDefault(f => f.ClientId == clientID);
        }

        public AppExpDataTaxDollars SaveAppExpDataTaxDollars(AppExpDataTaxDollars taxModule)
        {
            return saveTaxModule<AppExpDataTaxDollars>(taxModule);
        }

        #endregion

        #region AppointmentHisEntry

        /// <summary>
        /// Returns the first history entry for the client, or null; any other entries for the same
        /// client are not returned.
        /// </summary>
        public AppointmentHisEntry GetAppointmentHisEntry(long clientID)
        {
            return _context.AppointmentHisEntry.FirstOrDefault(f => f.ClientId == clientID);
        }

        public AppointmentHisEntry SaveAppointmentHisEntry(AppointmentHisEntry taxModule)
        {
            return saveTaxModule<AppointmentHisEntry>(taxModule); 
        }

        #endregion

        #endregion

        #endregion
        
        #region Dynamic Entity Management

        /// <summary>
        /// Returns the first module of the given kind for a client id, or null for a kind with no
        /// case below. matchId is a Func, not an expression, so Where binds to LINQ to Objects: the
        /// table's rows are read and the id is filtered in memory.
        /// </summary>
        private EntityType getTaxModule<EntityType>(long id) where EntityType : TaxModule
        {
            Func<TaxModule, bool> matchId = t => t.ClientId == id;

            // Dispatches on the simple type name, so every supported kind needs a case here; the
            // as cast then yields the caller's type.
            switch (typeof(EntityType).Name)
            {
                case nameof(Individual):    return _context.Individual.   Where(matchId).FirstOrDefault() as EntityType;
                case nameof(Partnership):   return _context.Partnership.  Where(matchId).FirstOrDefault() as EntityType;
                case nameof(Corporation):   return _context.Corporation.  Where(matchId).FirstOrDefault() as EntityType;
                case nameof(SCorporation):  return _context.SCorporation. Where(matchId).FirstOrDefault() as EntityType;
                case nameof(IndividualNR):  return _context.IndividualNR. Where(matchId).FirstOrDefault() as EntityType;
                case nameof(Fiduciary):     return _context.Fiduciary.    Where(matchId).FirstOrDefault() as EntityType;
                case nameof(Estate):        return _context.Estate.       Where(matchId).FirstOrDefault() as EntityType;
                case nameof(Gift):          return _context.Gift.         Where(matchId).FirstOrDefault() as EntityType;
                case nameof(Exempt):        return _context.Exempt.       Where(matchId).FirstOrDefault() as EntityType;
                case nameof(Organizer):     return _context.Organizer.    Where(matchId).FirstOrDefault() as EntityType;
                case nameof(Benefit):       return _context.Benefit.      Where(matchId).FirstOrDefault() as EntityType;

                // An unsupported type returns null instead of throwing.
                default: return default(EntityType);
            }
        }

        /// <summary>
        /// Builds a query for one client's modules of a given kind; when includeDeleted is false,
        /// only RecordIndicator.Active rows pass. For example, a client with one active and one
        /// deleted Individual gets one row, or two rows with includeDeleted true. The query is not
        /// run here, so callers can append year filters and ordering that run in SQL.
        /// </summary>
        private IQueryable<EntityType> getTaxModules<EntityType>(long clientId, bool includeDeleted) where EntityType : TaxModule
        {
            switch (typeof(EntityType).Name)
            {
                case nameof(Individual):    return _context.Individual.Where  (t => t.ClientId == clientId && (includeDeleted || t.RecordIndicator == Enums.RecordIndicator.Active)) as IQueryable<EntityType>;
                case nameof(Partnership):   return _context.Partnership.Where(t => t.ClientId == clientId && (includeDeleted || t.RecordIndicator == Enums.RecordIndicator.Active)) as IQueryable<EntityType>;
                case nameof(Corporation):   return _context.Corporation.Where(t => t.ClientId == clientId && (includeDeleted || t.RecordIndicator == Enums.RecordIndicator.Active)) as IQueryable<EntityType>;
                case nameof(SCorporation):  return _context.SCorporation.Where(t => t.ClientId == clientId && (includeDeleted || t.RecordIndicator == Enums.RecordIndicator.Active)) as IQueryable<EntityType>;
                case nameof(IndividualNR):  return _context.IndividualNR.Where(t => t.ClientId == clientId && (includeDeleted || t.RecordIndicator == Enums.RecordIndicator.Active)) as IQueryable<EntityType>;
                case nameof(Fiduciary):     return _context.Fiduciary.Where   (t => t.ClientId == clientId && (includeDeleted || t.RecordIndicator == Enums.RecordIndicator.Active)) as IQueryable<EntityType>;
                case nameof(Estate):        return _context.Estate.Where      (t => t.ClientId == clientId && (includeDeleted || t.RecordIndicator == Enums.RecordIndicator.Active)) as IQueryable<EntityType>;
                case nameof(Gift):          return _context.Gift.Where        (t => t.ClientId == clientId && (includeDeleted || t.RecordIndicator == Enums.RecordIndicator.Active)) as IQueryable<EntityType>;
                case nameof(Exempt):        return _context.Exempt.Where      (t => t.ClientId == clientId && (includeDeleted || t.RecordIndicator == Enums.RecordIndicator.Active)) as IQueryable<EntityType>;
                case nameof(Organizer):     return _context.Organizer.Where   (t => t.ClientId == clientId && (includeDeleted || t.RecordIndicator == Enums.RecordIndicator.Active)) as IQueryable<EntityType>;
                case nameof(Benefit):       return _context.Benefit.Where     (t => t.ClientId == clientId && (includeDeleted || t.RecordIndicator == Enums.RecordIndicator.Active)) as IQueryable<EntityType>;

                // Returns null for a kind with no case, so a caller that chains Where on the
                // result throws.
                default: return default(IQueryable<EntityType>);
            }
        }

        /// <summary>
        /// Commits every pending change in the shared context, not only this module, and neither
        /// adds nor attaches the argument. An object the context does not track is therefore not
        /// written.
        /// </summary>
        private EntityType saveTaxModule<EntityType>(EntityType taxModule) where EntityType : TaxModule
        {
            _context.SaveChanges();
            return taxModule;
        }

        /// <summary>
        /// Compares two modules property by property through reflection, checking public properties
        /// that have a setter, and stops at the first difference.
        /// </summary>
        private bool DeepCompare<CloneType>(CloneType self, CloneType to, bool showFirst=true) where CloneType : TaxModule
        {
            foreach (PropertyInfo info in typeof(CloneType).GetProperties())
            {
                if (!info.CanWrite) continue;

                var selfValue = info.GetValue(self, null);
                var toValue   = info.GetValue(to, null);

                // The reference check covers identical objects and two nulls; otherwise Equals
                // decides. Two boxed ints of 5 are distinct references but Equals returns true, so
                // they match. A null selfValue against a non-null toValue counts as a difference.
                if (selfValue != toValue && (selfValue == null || !selfValue.Equals(toValue)))
                {
                    // Only the first mismatch is logged, through Debug.WriteLine, which only debug
                    // builds emit.
                    if(showFirst)
                        Debug.WriteLine($"{info.Name} selfValue:{selfValue} != toValue: {toValue}");

                    return false;
                }
            }

            return true;
        }

        #endregion
    }
}
