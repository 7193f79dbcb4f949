// Stand-in for Crystal Reports' CrystalDecisions.Shared (not served): parameters and their values, export
// options, paper orientation and margins, as 047 uses them.
using System;
using System.Collections.Generic;
using System.Linq;

namespace CrystalDecisions.Shared
{
    public enum ExportFormatType { NoFormat, CrystalReport, RichText, WordForWindows, Excel, PortableDocFormat }

    public enum ExportDestinationType { NoDestination, DiskFile }

    public enum PaperOrientation { DefaultPaperOrientation, Portrait, Landscape }

    public enum Alignment { DefaultAlign, LeftAlign, HorizontalCenterAlign, RightAlign, Justified }

    public class ExportOptions
    {
        public ExportDestinationType ExportDestinationType { get; set; }
        public ExportFormatType ExportFormatType { get; set; }
        public object ExportDestinationOptions { get; set; }
        public object ExportFormatOptions { get; set; }
    }

    public class DiskFileDestinationOptions
    {
        public string DiskFileName { get; set; }
    }

    public class PdfRtfWordFormatOptions
    {
        public bool UsePageRange { get; set; }
        public int FirstPageNumber { get; set; }
        public int LastPageNumber { get; set; }
    }

    /// <summary>Page margins in twips.</summary>
    public struct PageMargins
    {
        public int leftMargin, topMargin, rightMargin, bottomMargin;

        public PageMargins(int leftMargin, int topMargin, int rightMargin, int bottomMargin)
        {
            this.leftMargin = leftMargin; this.topMargin = topMargin; this.rightMargin = rightMargin; this.bottomMargin = bottomMargin;
        }
    }

    public class RequestContext
    {
    }

    public abstract class ParameterValue
    {
        public abstract object Value { get; set; }
    }

    public class ParameterDiscreteValue : ParameterValue
    {
        public override object Value { get; set; }
    }

    public class ParameterValues : List<ParameterValue>
    {
        public void AddValue(object value) => Add(new ParameterDiscreteValue { Value = value });
    }

    public interface IParameterField
    {
        string Name { get; }
        string ReportName { get; }
        ParameterValues CurrentValues { get; }
    }

    public class ParameterField : IParameterField
    {
        public string Name { get; set; }
        public string ParameterFieldName { get => Name; set => Name = value; }
        /// <summary>The subreport the value goes to; empty for the main report.</summary>
        public string ReportName { get; set; } = "";
        public ParameterValues CurrentValues { get; set; } = new ParameterValues();
        public bool HasCurrentValue => CurrentValues.Count > 0;
    }

    public class ParameterFields : List<ParameterField>
    {
        public ParameterField this[string name] =>
            this.FirstOrDefault(p => string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase))
            ?? throw new ArgumentException("Invalid parameter field name: " + name);
    }
}
