/*
 * Returns settings for the signed-in employee: the work scope's employee supplies a CompanyID, and
 * that company record is loaded, mapped to a SettingsResource and passed through Query.Apply.
 */
using Nancy.ModelBinding;
using cytelor.ObjectMapping;
using cytelor.Server.Infrastructure;
using cytelor.Server.Model;

namespace cytelor.Server.Api
{
    public class SettingsModule : Nancy.NancyModule
    {

        private readonly INancyUtility util;
        private readonly IMappingService mapper;

        public SettingsModule(INancyUtility util, IMappingService mapper)
        {
            this.util = util;
            this.mapper = mapper;
            Get["/settings"] = _ => GetSettings();
        }

        public object GetSettings()
        {
            using (var wkn = util.BeginWork(Context))
            {
                var employee = wkn.Db.GetMyCompany(wkn.Employee.CompanyID);
                return wkn.Query.Apply(mapper.Map<SettingsResource>(employee));
            }
        }
    }
}
