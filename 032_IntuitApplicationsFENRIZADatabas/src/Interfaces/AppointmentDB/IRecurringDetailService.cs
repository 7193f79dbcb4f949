/*
 * Declares storage for recurring appointment rules: add one or many RecurringDetailDto records,
 * read one by ID or all of them, and get the next recurring detail ID as an int.
 */
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.AppointmentDB;

using System.Collections.Generic;

namespace Intuit.Applications.FENRIZA.DatabaseService.Interfaces.AppointmentDB
{
    /// <summary>
    /// Service interface to work with recurring detail abstraction
    /// </summary>
    public interface IRecurringDetailService
    {
        RecurringDetailDto AddRecurringDetail(RecurringDetailDto recurringDetailDto);
        void AddRecurringDetails(List<RecurringDetailDto> recurringDetailDtos);
        int GetNextRecurringDetailID();
        RecurringDetailDto GetRecurringDetailByID(int recurringDetailID);
        List<RecurringDetailDto> GetAllRecurringDetails();
    }
}
