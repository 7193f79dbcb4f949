/*
 * Serves employee data by creating a repository per call, reading employee records and mapping
 * them to API models, and by issuing token keys. The constructor registers a column list for the
 * employee table with the optimization profile. That profile is passed to the reads in
 * GetEmployees and the delta query, but not to the token lookup.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using AutoMapper;
using Nancy;
using AlneBex.Client.OData;
using AlneBex.DAL.Optimizations;
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Employee;

namespace OTAPI.Module.Services.Employee
{
    public class EmployeeService : IEmployeeService
    {
        private readonly Func<IEmployeeRepository> _employeeRepositoryFactory;
        private readonly IMappingEngine _mapper;
        private readonly IOptimizationProfile _optimization;

        public EmployeeService(IMappingEngine mapper, Func<IEmployeeRepository> employeeRepositoryFactory, IOptimizationProfile optimization)
        {
            _mapper = mapper;
            _employeeRepositoryFactory = employeeRepositoryFactory;
            _optimization = optimization;
            // This registration runs once per service instance, and with the singleton binding
            // that means once per kernel.
            _optimization.Optimize<LinqLayer.tblEmployee>(
                x => x.fldEmployeeID,
                x => x.fldFirstName,
                x => x.LastFirstName,
                x => x.fldMiddleInitial,
                x => x.fldEmailAddress,
                x => x.fldHomePhone,
                x => x.fldMobilePhone,
                x => x.fldWorkPhone,
                x => x.fldCreatedDate,
                x => x.fldModifiedDate
                );
        }

        /// <summary>
        ///     Loads employees from repository
        /// </summary>
        /// <param name="context"> The context. </param>
        /// <returns> A List of EmployeeModel. </returns>
        public IList<EmployeeModel> GetEmployees(NancyContext context)
        {
            // The repository is disposed when the block ends, so mapping is done inside it, before
            // disposal.
            using (var employeeRepository = _employeeRepositoryFactory.Invoke())
            {
                var fromRepository = employeeRepository.Get(
                    x => x.tblEmployees,
                    query => query.ApplyQuery(context),
                    _optimization);

                return _mapper.Map<List<EmployeeModel>>(fromRepository);
            }
        }


        public Guid SaveEmployeeTokenKey(int employeeId)
        {
            using (var employeeRepository = _employeeRepositoryFactory.Invoke())
            {
                var employee = employeeRepository
                .Get(x => x.tblEmployees, null, null)
                .Where(y => y.EmployeeID == employeeId)
                .FirstOrDefault();

                // An id with no matching employee throws ArgumentException rather than returning
                // an empty Guid.
                if (employee == null)
                    throw new ArgumentException(string.Format("Invalid user. User with primary id {0} is not found", employeeId));

                // Each call issues a new Guid, so any token key stored earlier for this employee
                // is replaced once Save runs.
                employee.TokenKey = Guid.NewGuid();
                employeeRepository.Save(employee);

                return employee.TokenKey;
            }

        }

        /// <summary>
        /// The caller supplies and owns the repository, and it is not disposed here. A row matches
        /// only when its company is companyId and either its modified or its created date lies in
        /// the inclusive range. For example, with a range of days 1 to 10, a row created on day 5
        /// and modified on day 20 is returned.
        /// </summary>
        public IList<LinqLayer.Employee> GetDeltaEmployeesFromRepository(IEmployeeRepository employeeRepository, DateTime deltaBeginDate, DateTime deltaEndDate, int companyId)
        {
            return employeeRepository.Get(
                x => x.tblEmployees.Where(y => y.fldCompanyID == companyId && (y.fldModifiedDate >= deltaBeginDate && y.fldModifiedDate <= deltaEndDate || y.fldCreatedDate >= deltaBeginDate && y.fldCreatedDate <= deltaEndDate)),
                null, _optimization);
        }
    }
}
