/*
 * Declares single-value lookups that turn integer ids into display strings (state, profession,
 * product line, industry, company name) and resolve billing rates and default schedule event
 * types.
 */
using LinqLayer;

namespace cytelor.Data
{
    public interface IDbCache
    {
        string GetState(int id);
        string GetProfession(int id);
        string GetProductLine(int id);
        string GetIndustry(int id);
        string GetCompanyName(int contactID);
        double GetBillingRate(int workCodeID, int employeeID, int contactID, int projectID);
        int GetScheduleDefaultEventTypeID(int companyID);
        int GetEmployeeCompanyID(int employeeID);
        int GetScheduleRequestDefaultEventTypeID(int companyID);
    }
}
