/*
 * Serves offices over HTTP: a list of all offices as id/name pairs, and one office by integer id
 * mapped to an OfficeResource, or 404 when none is found. Each handler opens a work scope from the
 * request context and disposes it before returning.
 */
using Nancy;
using Nancy.ModelBinding;
using cytelor.Data;
using cytelor.ObjectMapping;
using cytelor.Server.Infrastructure;
using cytelor.Server.Model;
using System.Linq;

namespace cytelor.Server.Api
{
    public class OfficesModule : NancyModule
    {
        public OfficesModule(IDbService db, INancyUtility util, IMappingService mapper)
        {
            Get["/offices"] = _ =>
            {
                using (var wkn = util.BeginWork(Context))
                    return wkn.Query.Apply(db.Hash<string>("fldCompanyID", "fldOffice", "tblMyCompanyInfo")
                        .Select(x => new NamedValueResource { id = x.Key, name = x.Value }).AsQueryable());
            };

            Get["/offices/{id:int}"] = c =>
            {
                using (var wkn = util.BeginWork(Context))
                {
                    var office = wkn.Db.GetMyCompany(c.id);
                    if (office == null)
                        return HttpStatusCode.NotFound;
                    return mapper.Map<OfficeResource>(office);
                }
            };
        }
    }
}
