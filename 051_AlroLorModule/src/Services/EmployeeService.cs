/*
 * Reads and updates employee records by pairing a repository, created afresh from a factory for
 * each call, with an AutoMapper engine that converts between data entities and EmployeeModel. The
 * constructor registers a list of tblEmployee members with the optimization profile, and every
 * repository query below passes that same profile along. Reads retrieve through the repository and
 * then filter with a plain delegate. The update fetches one entity by ID, maps the model onto it
 * and saves it. Failures in every method are logged at Debug level and rethrown to the caller.
 */
using System;
using System.Collections.Generic;

using Common.Logging;
using System.Linq.Expressions;
using AlneBex.DAL.Repositories;
using LinqLayer;
using AlneBex.DAL.Optimizations;
using System.Linq;
using AutoMapper;
using AlroLor.Module.Models;

namespace AlroLor.Module.Services
{
    public class EmployeeService : IEmployeeService
    {
        readonly ILog _logger;        
        readonly IMappingEngine _mapper;
        /// <summary>
        /// Called once per operation; each repository it returns is disposed when that operation's
        /// using block ends.
        /// </summary>
        readonly Func<IEmployeeRepository> _employeeRepositroyFactory;

        private IOptimizationProfile _optimization { get; set; }

        #region Constructor(s)

        public EmployeeService(ILoggerFactoryAdapter loggerFactory,
            AutoMapper.IMappingEngine mapper, Func<IEmployeeRepository> employeeRepositroyFactory, IOptimizationProfile optimization)
        {
            _logger = loggerFactory.GetLogger(this.GetType());
            _mapper = mapper;
            _employeeRepositroyFactory = employeeRepositroyFactory;
            _optimization = optimization;

            // Runs once per service instance, before any query is made; the same profile object is
            // then handed to each repository Get call.
            _optimization.Optimize<tblEmployee>(
                x => x.fldEmployeeID,
                x => x.fldCurrentEmployee,
                x => x.fldCompanyID,
                x => x.fldSuperAdmin,
                x => x.fldSuperUser,
                x => x.fldExchangeUserLogin,
                x => x.fldExchangeUserPassword,
                x => x.fldExchangeServerURL,
                x => x.fldExchangeUserOAuthToken,
                x => x.fldExchangeUserOAuthExpirationDate,
                x => x.fldExchangeUserUniqueID,
                x => x.fldExchangeAuthStatus,
                x => x.fldExchangeContactSettings,
                x => x.fldExchangeContactSyncWatermark,
                x => x.fldExchangeContactLastSyncDate,
                x => x.fldExchangeCalendarSettings
            );
        }
        #endregion

        /// <summary>
        /// Retrieves a list of current employees when no filter is provided.
        /// If a valid filter is passed will return a filtered list of employees.
        /// </summary>
        /// <param name="predicate">Filter expression.</param>
        /// <returns>List of employees</returns>
        public List<EmployeeModel> GetEmployees(Func<Employee, bool> predicate = null)
        {
            var list = new List<EmployeeModel>();

            try
            {
                using (var employeeRepository = _employeeRepositroyFactory())
                {
                    // Because predicate is a Func rather than an expression, this Where is applied
                    // to what Get returns, not inside the selector passed to Get. A null predicate
                    // is replaced by one that keeps every row.
                    list = _mapper.Map<List<EmployeeModel>>(employeeRepository.Get(db => db.tblEmployees, null, _optimization).Where(predicate ?? (x => true)));
                }
            }
            catch (Exception ex)
            {
                _logger.Debug("[Employee Service] Failed to get requested employees. Logging exception.", ex);
                throw ex;

            }
            return list;
        }

        public EmployeeModel GetEmployee(Func<Employee, bool> predicate)
        {
            var employee = new EmployeeModel();

            try
            {
                using (var employeeRepository = _employeeRepositroyFactory())
                {
                    // FirstOrDefault yields the first match in the order Get returns the rows, or
                    // null when nothing matches, and that value goes straight to the mapper.
                    employee = _mapper.Map<EmployeeModel>(employeeRepository.Get(db => db.tblEmployees, null, _optimization)
                        .Where(predicate)
                        .FirstOrDefault());
                }
            }
            catch (Exception ex)
            {
                _logger.Debug("[Employee Service] Failed to get requested employee. Logging exception.", ex);
                throw ex;

            }
            return employee;
        }

        public void UpdateEmployee(EmployeeModel employeeDetails)
        {
            try
            {
                using (var employeeRepository = _employeeRepositroyFactory())
                {
                    // Unlike the two reads, the ID filter here sits inside the selector handed to
                    // Get rather than being applied after Get returns.
                    var update = employeeRepository.Get(db => db.tblEmployees.Where(x => x.fldEmployeeID == employeeDetails.EmployeeID), null, _optimization).FirstOrDefault();

                    // A missing ID raises ArgumentException, which the catch below logs and
                    // rethrows like any other failure.
                    if(update == null)
                    {
                        throw new ArgumentException(string.Format("[Employee Service] Error updating employee. Employee with id {0} is not found.", employeeDetails.EmployeeID));
                    }

                    // Copies the model's values onto the fetched entity itself, so Save receives
                    // the loaded object with its fields updated.
                    _mapper.Map(employeeDetails, update);
                    employeeRepository.Save(update);
                    _logger.Trace(string.Format("[Employee Service] Updated employee with id = {0}", update.EmployeeID));
                }
            }
            catch (Exception ex)
            {
                _logger.Debug(string.Format("[Employee Service] Failed to update employee with id = {0}", employeeDetails.EmployeeID), ex);
                throw ex;

            }
        }
    }
}
