/*
 * Serves staff records. /staff lists current employees who have availability, or only the caller
 * when the caller is authorized staff and the current flag is set. /staff/{id} returns one
 * employee, or 404 if there is none. Each handler maps to StaffResource inside a work scope.
 */
using LinqLayer;
using Nancy;
using Nancy.ModelBinding;
using cytelor.Data;
using cytelor.ObjectMapping;
using cytelor.Server.Infrastructure;
using cytelor.Server.Model;
using System;
using System.Linq;

namespace cytelor.Server.Api
{
    public class StaffModule : NancyModule
    {
        private readonly INancyUtility util;

        private readonly IMappingService mapper;

        private readonly IDbService dbService;
        public StaffModule(INancyUtility util, IMappingService mapper, IDbService dbService)
        {
            this.util = util;
            this.mapper = mapper;
            this.dbService = dbService;

            Get["/staff"] = _ => GetStaff((bool)Request.Query.current);
            Get["/staff/{id:int}"] = c => GetStaff((int)c.id);
        }

        public object GetStaff(bool current)
        {
            using (var wkn = util.BeginWork(Context))
            {
                // Both conditions must hold; otherwise even a staff caller gets the full filtered
                // list below.
                if (wkn.IsAuthorizedStaff && current)
                    return wkn.Query.Apply(new[] { mapper.Map<StaffResource>(wkn.Employee) }.AsQueryable(), true);

                // An employee counts as available when at least one StaffAvailability row has a
                // PatternEndDate on or after now, with a null end date treated as
                // DateTime.MaxValue; the lookup runs once for each current employee.
                Func<int, bool> hasAvailability = x => (dbService.Lookup<int>("COUNT(AvailabilityID)", "StaffAvailability", String.Format("EmployeeID = {0} AND ISNULL(PatternEndDate, '{1}') >= '{2}'", x, DateTime.MaxValue, DateTime.Now.ToString())))>0;
                var staff = wkn.Db.GetCurrentEmployees().Where(x => hasAvailability(x.EmployeeID)).Select(x => mapper.Map<StaffResource>(x)).AsQueryable();

                return wkn.Query.Apply(staff);
            }
        }

        public object GetStaff(int id)
        {
            using (var wkn = util.BeginWork(Context))
            {
                var staff = wkn.Db.GetEmployee(id);
                if (staff == null)
                    return HttpStatusCode.NotFound;
                return wkn.Query.Apply(new[] { mapper.Map<StaffResource>(staff) }.AsQueryable(), true);
            }
        }
    }
}
