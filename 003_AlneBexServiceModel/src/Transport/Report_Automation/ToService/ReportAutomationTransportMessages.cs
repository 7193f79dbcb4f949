/*
 * Report automation requests. One asks for a custom report to be generated now; the other sets a
 * report's automation flag. Both identify the report by its id.
 */
using System;

namespace AlneBex.ServiceModel.Transport.Report_Automation.ToService
{
    [Serializable]
    [MessageLabel("GenerateReportNowMessage")]
    public class GenerateReportNowMessage
    {
        public int CustomReportID { get; set; }
    }

    [Serializable]
    [MessageLabel("ToggleReportAutomationMessage")]
    public class ToggleReportAutomationMessage
    {
        public bool CustomReportAutomationEnabled { get; set; }

        public int CustomReportID { get; set; }
    }

}
