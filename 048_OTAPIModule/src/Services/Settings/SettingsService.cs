/*
 * Builds the settings model for the current Nancy user from two parts. One is the company's
 * time-entry flags, read from two company tables and joined. The other is the employee's default
 * work codes. Each part is lifted through nested models with the mapping engine. GetSettings
 * stores the user's company and user ids in instance fields, and the query filters read them. Each
 * query creates its repositories from factories and disposes them when done.
 */
using AutoMapper;
using LinqLayer;
using OTAPI.Module.Security.Extensions;
using AlneBex.DAL.Optimizations;
using AlneBex.DAL.Repositories;
using AlneBex.DAL.Repositories.MyCompany;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Settings;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Settings.Company;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Settings.Company.PayrollAndTime;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Settings.User;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Settings.User.DefaultValues;
using Nancy;
using System;
using System.Linq;

namespace OTAPI.Module.Services.Settings
{
    public class SettingsService : ISettingsService
    {
        private readonly Func<IMyCompany1Repository> _company1RepositoryFactory;
        private readonly Func<IMyCompany2Repository> _company2RepositoryFactory;
        private readonly Func<IEmployeeRepository> _employeeRepositoryFactory;
        private readonly IMappingEngine _mapper;
        private readonly IOptimizationProfile _optimization;

        /// <summary>
        /// Set by GetSettings and read inside the query filters. They keep their last values
        /// between calls on the same instance.
        /// </summary>
        private int _currentUserCompanyId;
        private int _currentEmployeeId;

        public SettingsService(Func<IMyCompany1Repository> company1RepositoryFactory,
            Func<IMyCompany2Repository> company2RepositoryFactory,
            Func<IEmployeeRepository> employeeRepositoryFactory,
            IMappingEngine mapper,
            IOptimizationProfile optimization)
        {
            _company1RepositoryFactory = company1RepositoryFactory;
            _company2RepositoryFactory = company2RepositoryFactory;
            _employeeRepositoryFactory = employeeRepositoryFactory;
            _mapper = mapper;
            _optimization = optimization;

            // Registers the listed properties of each entity type with the profile, which is then
            // passed to every repository Get below.
            _optimization.Optimize<tblMyCompanyInfo>(x => x.fldCompanyID, x => x.fldProjectRequire);
            _optimization.Optimize<tblMyCompanyInfo2>(x => x.fldCompanyID, x => x.RequireProjectOnlyIfExists, x => x.AutoPopulateProjects, x => x.RoundActualTime);
            _optimization.Optimize<tblEmployee>(x => x.fldEmployeeWCDefaultID, x => x.fldDefaultToDoWorkCodeID, x => x.fldDefaultCallWorkCodeID, x => x.fldDefaultApptWorkCodeID);
        }
        public SettingsModel GetSettings(NancyContext context)
        {
            // Must be assigned before GetCompanySettings runs, because the filter in
            // GetTimeSettings reads this field rather than taking a parameter.
            _currentUserCompanyId = context.CurrentUser.GetCompanyId();
            var companySettings = GetCompanySettings();
            // Likewise, this must be set before GetUserSettings, whose employee query filters on
            // it.
            _currentEmployeeId = context.CurrentUser.GetUserId();
            var userSettings = GetUserSettings();

            var model = new SettingsModel
            {
                Company = companySettings,
                User = userSettings
            };

            return model;
        }

        private CompanySettingsModel GetCompanySettings()
        {
            var payrollAndTimeSettings = GetPayrollAndTimeSettings();

            // Completes the chain from time settings to payroll-and-time settings to company
            // settings; GetTimeSettings may return null.
            var model = _mapper.Map<CompanySettingsModel>(payrollAndTimeSettings);

            return model;
        }

        private PayrollAndTimeSettingsModel GetPayrollAndTimeSettings()
        {
            var timeSettings = GetTimeSettings();

            var model = _mapper.Map<PayrollAndTimeSettingsModel>(timeSettings);

            return model;
        }

        private TimeSettingsModel GetTimeSettings()
        {
            using (var myCompanyRepo1 = _company1RepositoryFactory())
            using (var myCompanyRepo2 = _company2RepositoryFactory())
            {
                // Both tables are filtered to the same company, then joined pairwise on CompanyID.
                // FirstOrDefault yields null when either side has no row, and takes the first pair
                // when several match.
                var companyInfos1 = myCompanyRepo1.Get(x => x.tblMyCompanyInfos.Where(y => y.fldCompanyID == _currentUserCompanyId), null, _optimization);
                var companyInfos2 = myCompanyRepo2.Get(x => x.tblMyCompanyInfo2s.Where(y => y.fldCompanyID == _currentUserCompanyId), null, _optimization);
                var settings = companyInfos1.Join(companyInfos2,
                      x => x.CompanyID,
                      y => y.CompanyID,
                      (company1, company2) => new TimeSettingsModel
                      {
                          RequireProject = company1.ProjectRequire,
                          RequireProjectIfExistForContact = company2.TCRequireProjectIfExists,
                          AutoPopulateProjectIfOnlyOneExist = company2.TCAutoPopulateProjects,
                          RoundActualTime = company2.RoundActualTime
                      }
                    )
                  .FirstOrDefault();

                // FirstOrDefault has already produced the result, so disposing both repositories
                // on leaving the using block does not affect it.
                return settings;
            }
        }

        private UserSettingsModel GetUserSettings()
        {
            // Mirrors the company side: work-code defaults are lifted to default values, then to
            // user settings.
            var defaultValuesModel = GetDefaultSettings();

            var model = _mapper.Map<UserSettingsModel>(defaultValuesModel);

            return model;
        }

        private DefaultValueModel GetDefaultSettings()
        {
            var defaultWorkCodesModel = GetWorkCodesDefaultValues();

            var model = _mapper.Map<DefaultValueModel>(defaultWorkCodesModel);

            return model;
        }

        private DefaultWorkCodesModel GetWorkCodesDefaultValues()
        {
            using (var employeeRepo = _employeeRepositoryFactory())
            {
                // Yields null when no employee row matches the stored id.
                var currentEmployee = employeeRepo
                    .Get(x => x.tblEmployees.Where(y => y.fldEmployeeID == _currentEmployeeId), null, _optimization)
                    .FirstOrDefault();

                // Mapping happens inside the using block, so it runs before the repository is
                // disposed.
                var model = _mapper.Map<DefaultWorkCodesModel>(currentEmployee);

                return model;
            }
        }
    }
}
