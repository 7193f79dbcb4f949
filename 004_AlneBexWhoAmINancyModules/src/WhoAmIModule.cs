/*
 * Serves GET /whoami by reading the company row with ID 0 through a per-request database context
 * and returning its company name as JSON.
 */
using Nancy;
using System;
using System.Linq;
using AlneBex.DAL.Repositories.DbContext;
using LinqLayer;

namespace AlneBex.WhoAmI.NancyModules
{
    public class WhoAmIModule : NancyModule
    {
        public WhoAmIModule(Func<IDbContext> dbFactory)
          : base("/whoami")
        {
            Get["/"] = _ =>
            {
                // Each request creates its own context from the injected factory and disposes it
                // once the JSON response is built.
                using (var dbContext = dbFactory())
                {
                    return Response.AsJson(dbContext.Get<tblMyCompanyInfo>(x => x.tblMyCompanyInfos.Where(y => y.fldCompanyID == 0), null).FirstOrDefault().fldCompanyName);
                }
            };

        }
    }
}
