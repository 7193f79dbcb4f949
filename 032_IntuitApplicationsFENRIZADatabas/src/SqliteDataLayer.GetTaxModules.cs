/*
 * Looks up one tax module record in the SQLite entity model, either by numeric id or by client id.
 * Each public entry point maps the requested module kind to the matching set on the entities
 * context and hands that set to a lower-level helper. The kind is given either as a generic type
 * argument or as a TaxModuleEnum value. A kind with no mapping yields null without touching the
 * database.
 */
using System;
using System.Data;
using System.Data.Entity;
using System.Linq;
using Intuit.Applications.FENRIZA.DatabaseService.Enums;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;

namespace Intuit.Applications.FENRIZA.DatabaseService
{
  public partial class SqliteDataLayer : IDataLayer
  {
		#region TaxModules

		/// <summary>
		/// Dispatch compares exact types, so a subclass of a listed entity or any other T matches
		/// no branch and falls through to null. For example, GetTaxModuleById&lt;Estate&gt;(5)
		/// queries the Estates set for Id 5.
		/// </summary>
		public TaxModule GetTaxModuleById<T>(long id)
		{
      var dbType = typeof(T);

			// The lambda's set type lets the compiler infer T for the internal overload below, so
			// each branch binds to a query typed for that entity.
			if (dbType == typeof(Partnership)) return GetTaxModuleById(e => e.Partnerships, id);
			if (dbType == typeof(Individual)) return GetTaxModuleById(e => e.Individuals, id);
			if (dbType == typeof(Corporation)) return GetTaxModuleById(e => e.Corporations, id);
			if (dbType == typeof(SCorporation)) return GetTaxModuleById(e => e.SCorporations, id);
			if (dbType == typeof(IndividualNR)) return GetTaxModuleById(e => e.IndividualNRs, id);
			if (dbType == typeof(Fiduciary)) return GetTaxModuleById(e => e.Fiduciaries, id);
			if (dbType == typeof(Exempt)) return GetTaxModuleById(e => e.Exempts, id);
			if (dbType == typeof(Estate)) return GetTaxModuleById(e => e.Estates, id);
			if (dbType == typeof(Gift)) return GetTaxModuleById(e => e.Gifts, id);
			if (dbType == typeof(Organizer)) return GetTaxModuleById(e => e.Organizers, id);
			if (dbType == typeof(Benefit)) return GetTaxModuleById(e => e.Benefits, id);

			return null;
		}
		/// <summary>
		/// Opens its own context for each call and disposes it before returning, so the returned
		/// entity outlives the context that loaded it.
		/// </summary>
		internal TaxModule GetTaxModuleById<T>(Func<Entities, DbSet<T>> dbSet, long id) where T : TaxModule
		{
			using (var context = SqliteDB.GetEntities())
			{
				var dbping = dbSet(context);

				// FirstOrDefault returns null when no row has this Id, rather than throwing.
				var item = dbping.Where(m => m.Id == id).FirstOrDefault();
				
				return item;
			}
		}

		/// <summary>
		/// Uses the same exact-type dispatch as the id lookup, but forwards the client id to the
		/// overload that takes a set selector.
		/// </summary>
		public TaxModule GetTaxModuleByClientId<T>(string clientId)
    {
      var dbType = typeof(T);

      if (dbType == typeof(Partnership)) return GetTaxModuleByClientId(e => e.Partnerships, clientId);
      if (dbType == typeof(Individual)) return GetTaxModuleByClientId(e => e.Individuals, clientId);
      if (dbType == typeof(Corporation)) return GetTaxModuleByClientId(e => e.Corporations, clientId);
      if (dbType == typeof(SCorporation)) return GetTaxModuleByClientId(e => e.SCorporations, clientId);
      if (dbType == typeof(IndividualNR)) return GetTaxModuleByClientId(e => e.IndividualNRs, clientId);
      if (dbType == typeof(Fiduciary)) return GetTaxModuleByClientId(e => e.Fiduciaries, clientId);
      if (dbType == typeof(Exempt)) return GetTaxModuleByClientId(e => e.Exempts, clientId);
      if (dbType == typeof(Estate)) return GetTaxModuleByClientId(e => e.Estates, clientId);
      if (dbType == typeof(Gift)) return GetTaxModuleByClientId(e => e.Gifts, clientId);
      if (dbType == typeof(Organizer)) return GetTaxModuleByClientId(e => e.Organizers, clientId);
      if (dbType == typeof(Benefit)) return GetTaxModuleByClientId(e => e.Benefits, clientId);

      return null;
    }

		/// <summary>
		/// Enum-driven counterpart of the generic client-id lookup. eNone, and any value outside
		/// the listed cases, leave tax null, so callers get null rather than an exception.
		/// </summary>
		public TaxModule GetTaxModuleByClientId(string clientId, TaxModuleEnum taxModuleEnum)
		{
			TaxModule tax = null;
			switch (taxModuleEnum)
			{
				case TaxModuleEnum.eCorporation:
					// Passing a set selector binds this call directly to the selector-taking
					// overload, which skips the type comparisons of the generic dispatcher.
					tax = GetTaxModuleByClientId<Corporation>(c => c.Corporations, clientId);
					break;
				case TaxModuleEnum.eEstate:
					tax = GetTaxModuleByClientId<Estate>(c => c.Estates, clientId);
					break;
				case TaxModuleEnum.eExempt:
					tax = GetTaxModuleByClientId<Exempt>(c => c.Exempts, clientId);
					break;
				case TaxModuleEnum.eFiduciary:
					tax = GetTaxModuleByClientId<Fiduciary>(c => c.Fiduciaries, clientId);
					break;
				case TaxModuleEnum.eGift:
					tax = GetTaxModuleByClientId<Gift>(c => c.Gifts, clientId);
					break;
				case TaxModuleEnum.eIndividual:
					tax = GetTaxModuleByClientId<Individual>(c => c.Individuals, clientId);
					break;
				case TaxModuleEnum.eIndividualNR:
					tax = GetTaxModuleByClientId<IndividualNR>(c => c.IndividualNRs, clientId);
					break;
				case TaxModuleEnum.ePartnership:
					tax = GetTaxModuleByClientId<Partnership>(c => c.Partnerships, clientId);
					break;
				case TaxModuleEnum.eSCorporation:
					tax = GetTaxModuleByClientId<SCorporation>(c => c.SCorporations, clientId);
					break;
				case TaxModuleEnum.eOrganizer:
					tax = GetTaxModuleByClientId<Organizer>(c => c.Organizers, clientId);
					break;
				case TaxModuleEnum.eBenefit:
					tax = GetTaxModuleByClientId<Benefit>(c => c.Benefits, clientId);
					break;
				case TaxModuleEnum.eNone:
				default:
					break;
			}
			return tax;
		}

		#endregion

	}
}
