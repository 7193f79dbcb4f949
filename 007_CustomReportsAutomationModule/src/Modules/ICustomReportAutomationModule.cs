/*
 * Turns a custom report into a generated file and returns its path.
 */
using LinqLayer;

namespace CustomReportsAutomation.Module.Modules
{
    public interface ICustomReportAutomationModule
    {
        string GenerateReport(CustomReports customReport);
    }    
}
