/*
 * Converts between LinqLayer.Employee and Intuit's Employee type through AutoMapper and exposes
 * the employee service's list, lookup, create and update calls. Reads return EmployeeDTOs; create
 * and update return the service's Id and SyncToken in a QBSyncResult. Unlike ContactController,
 * every method here, writes included, rethrows an IdsException as a plain Exception whose message
 * is formatted and logged by Utility.PrepareExceptions, so this class never sets
 * QBSyncResult.Exception.
 */
using AutoMapper;
using Intuit.Ipp.Data;
using Intuit.Ipp.Exception;
using QuickBooksOnline.DTO;
using QuickBooksOnline.Helpers;
using QuickBooksOnline.Services.Implementations;
using QuickBooksOnline.Services.Interfaces;
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace QuickBooksOnline.Controllers
{
    public class EmployeeController
    {
        readonly IEmployeeService _employeeService;
        #region Constructor

        public EmployeeController()
        {
            _employeeService = new EmployeeService();
        }
        #endregion Constructor

        public async Task<List<EmployeeDTO>> GetEmployeesAsync()
        {
            try
            {
                var results = await _employeeService.GetAllEmployeesAsync();
                var dtos = Mapper.Map<List<EmployeeDTO>>(results);

                return dtos;
            }
            catch (IdsException ex)
            {
                throw new Exception(Utility.PrepareExceptions("Exception when getting all employees for sync : ", ex));
            }
        }

        /// <summary>
        /// Looks an employee up by the fields of a mapped LinqLayer.Employee rather than by id;
        /// deleted defaults to false and is passed to the service unchanged.
        /// </summary>
        public async Task<EmployeeDTO> GetEmployeeAsync(LinqLayer.Employee employee, bool deleted = false)
        {
            try
            {
                Intuit.Ipp.Data.Employee qbEmployee = Mapper.Map<Intuit.Ipp.Data.Employee>(employee);
                var qboEmployee = await _employeeService.GetEmployeeAsync(qbEmployee, deleted);
                var dto = Mapper.Map<EmployeeDTO>(qboEmployee);

                return dto;
            }
            catch (IdsException ex)
            {
                throw new Exception(Utility.PrepareExceptions("Exception when getting employee by query: ", ex));
            }
        }

        /// <summary>
        /// Id-based overload: the id and the deleted flag go straight to the service with no
        /// mapping on the way in.
        /// </summary>
        public async Task<EmployeeDTO> GetEmployeeAsync(string qboEmployeeId, bool deleted = false)
        {
            try
            {
                var qboEmployee = await _employeeService.GetEmployeeAsync(qboEmployeeId, deleted);
                var dto = Mapper.Map<EmployeeDTO>(qboEmployee);

                return dto;
            }
            catch (IdsException ex)
            {
                throw new Exception(Utility.PrepareExceptions("Exception when getting employee by employee id: ", ex));
            }
        }

        /// <summary>
        /// The mapped entity is sent as is; the Id and SyncToken in the result come from the object
        /// the service returns, not from the input.
        /// </summary>
        public async Task<QBSyncResult> CreateEmployeeAsync(LinqLayer.Employee employee)
        {
            try
            {
                Intuit.Ipp.Data.Employee entity = Mapper.Map<Intuit.Ipp.Data.Employee>(employee);
                var emp = await _employeeService.CreateEmployeeAsync(entity);

                return new QBSyncResult(emp.Id, emp.SyncToken);
            }
            catch (IdsException ex)
            {
                throw new Exception(Utility.PrepareExceptions("Exception when creating employee: ", ex));
            }
        }

        public async Task<QBSyncResult> UpdateEmployeeAsync(LinqLayer.Employee employee)
        {
            try
            {
                Intuit.Ipp.Data.Employee entity = Mapper.Map<Intuit.Ipp.Data.Employee>(employee);
                var emp = await _employeeService.UpdateEmployeeAsync(entity);

                return new QBSyncResult(emp.Id, emp.SyncToken);
            }
            catch (IdsException ex)
            {
                throw new Exception(Utility.PrepareExceptions("Exception when updating employee: ", ex));
            }
        }
    }
}
