/*
 * Applies OData-style query strings from an incoming Nancy request to an IQueryable, but only when
 * the request path names the resource mapped to the entity type. A static table, filled once in
 * the static constructor, links each entity type to its resource segment. ApplyQuery looks the
 * type up, checks the path, and hands the raw query to LinqToQuerystring.
 */
using LinqToQuerystring;
using Nancy;
using System;
using System.Collections.Generic;
using System.Linq;
using LinqLayer;

namespace AlneBex.Client.OData
{
    public class InvalidRequestException : Exception
    {
        public InvalidRequestException(string message) : base(message) { }
    }

    public static class QueryExtensions
    {
        /// <summary>
        /// Maps an entity type to the path segment that must appear in the request URL before its
        /// query string is honoured. Nothing writes to it after the static constructor.
        /// </summary>
        private static Dictionary<Type, string> typeMaps;

        static QueryExtensions()
        {
            typeMaps = new Dictionary<Type, string>()
            {
                {typeof(valTblWorkCode), "workcodes"},
                {typeof(tblCurrentEvent), "activity"},
                {typeof(tblAltContact), "alternates"},
                {typeof(tblSchedule), "appointments"},
                {typeof(tblCall), "calls"},
                {typeof(tblContact), "contacts"},
                {typeof(tblFamilyInfo), "dependents"},
                {typeof(tblEmployee), "employees"},
                {typeof(tblNote), "notes" },
                {typeof(tblProject), "projects" },
                {typeof(tblProjectStatus), "assignments" },
                {typeof(tblTimeCard), "timecards" },
                {typeof(valTblContactType), "contacttypes" },
                {typeof(valTblScheduleColor), "eventtypes"},
                {typeof(valTblLocation), "locationtypes" },
                {typeof(tblToDo), "todos" },
                {typeof(valTblTitle), "titles" }
            };
        }

        public static IQueryable<TEntity> ApplyQuery<TEntity>(
            this IQueryable<TEntity> queryable, NancyContext context)
        {
            try
            {
                // With no context there is nothing to read a query from, so the queryable is
                // returned unchanged.
                if (context == null)
                    return queryable;

                if (!typeMaps.ContainsKey(typeof(TEntity)))
                {
                    throw new Exception("Could not find a type map for the entity " + typeof(TEntity).Name);
                }

                // This is a substring match. For tblContact, a path like /api/contacts contains
                // "contacts", so the query is applied. For any path without the segment, the
                // queryable comes back unfiltered.
                if (context.Request.Url.Path.Contains(typeMaps[typeof(TEntity)]))
                {
                    return queryable.LinqToQuerystring(context.Request.Url.Query);
                }

                return queryable;

            }
            catch (Exception)
            {
                // Every failure, including the missing type map above and any parse error from
                // LinqToQuerystring, becomes this one exception type. The original message is
                // dropped.
                throw new InvalidRequestException(string.Format("Invalid request. The uri query is not supported"));
            }
        }

    }
}
