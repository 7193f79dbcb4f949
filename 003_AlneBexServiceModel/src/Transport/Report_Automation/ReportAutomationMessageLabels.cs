/*
 * Label constants for the two report automation requests, equal to the labels on their message
 * classes.
 */
namespace AlneBex.ServiceModel.Transport.Report_Automation
{
    public class ReportAutomationMessageLabels
    {
        public const string ToggleReportAutomationMessage = "ToggleReportAutomationMessage";
        public const string GenerateReportNowMessage = "GenerateReportNowMessage";
    }
}
