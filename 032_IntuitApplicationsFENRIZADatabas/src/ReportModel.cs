namespace Intuit.Applications.ProSeries.AvengerReports.Models
{
    /// <summary>
    /// Row type of the IDataLayer report queries (GetReportInfo, GetReportInfoWithStatusHistory),
    /// which nothing here calls.
    /// </summary>
    public class ReportModel
    {
    }
}
