// Stand-in for Crystal Reports' CrystalDecisions.CrystalReports.Engine (not served): report documents, their
// sections, objects, parameters, subreports and data sources, read from a plain XML layout (.rpt, see Layout.cs)
// and exported as PDF (Renderer.cs).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using CrystalDecisions.Shared;

namespace CrystalDecisions.CrystalReports.Engine
{
    public enum AreaSectionKind { ReportHeader, PageHeader, GroupHeader, Detail, GroupFooter, ReportFooter, PageFooter }

    public enum ReportObjectKind { FieldObject, TextObject, LineObject, BoxObject, SubreportObject, PictureObject }

    public class LoadSaveReportException : Exception
    {
        public LoadSaveReportException(string message, Exception inner = null) : base(message, inner) { }
    }

    public class ObjectFormat
    {
        public bool EnableSuppress { get; set; }
        public bool EnableCanGrow { get; set; } = true;
        /// <summary>Space-separated class names of the object (the layout's class attribute).</summary>
        public string CssClass { get; set; } = "";
        public Alignment HorizontalAlignment { get; set; }
    }

    public class SectionFormat
    {
        public bool EnableSuppress { get; set; }
        public string CssClass { get; set; } = "";
    }

    public abstract class ReportObject
    {
        public string Name { get; set; }
        public abstract ReportObjectKind Kind { get; }
        public int Left { get; set; }
        public int Top { get; set; }
        public int Width { get; set; }
        public int Height { get; set; }
        public ObjectFormat ObjectFormat { get; } = new ObjectFormat();
        /// <summary>A Boolean parameter (optionally negated with '!') that suppresses the object when true.</summary>
        internal string SuppressWhen;
    }

    public class TextObject : ReportObject
    {
        public override ReportObjectKind Kind => ReportObjectKind.TextObject;
        public string Text { get; set; } = "";
    }

    public class FieldObject : ReportObject
    {
        public override ReportObjectKind Kind => ReportObjectKind.FieldObject;
        /// <summary>"table.column", "column", "{?Parameter}", "PageNofM", "PageNumber" or "PrintDate".</summary>
        public string DataSource { get; set; } = "";
    }

    /// <summary>A picture field (a binary column such as a letterhead graphic); exported as its frame.</summary>
    public class BlobFieldObject : FieldObject
    {
    }

    public class LineObject : ReportObject
    {
        public override ReportObjectKind Kind => ReportObjectKind.LineObject;
    }

    public class BoxObject : ReportObject
    {
        public override ReportObjectKind Kind => ReportObjectKind.BoxObject;
    }

    public class SubreportObject : ReportObject
    {
        public override ReportObjectKind Kind => ReportObjectKind.SubreportObject;
        public string SubreportName { get; set; }
        /// <summary>Suppress Blank Subreport: the subreport is left out when its detail table has no rows.</summary>
        internal bool SuppressIfBlank;
        internal string Link; // "column=subreport column": the subreport prints the rows whose column holds the row's value
        internal ReportDocument Owner;
        public ReportDocument OpenSubreport(string name) => Owner.Subreports[name];
    }

    public class ReportObjects : IEnumerable<ReportObject>
    {
        private readonly List<ReportObject> items;
        internal ReportObjects(IEnumerable<ReportObject> items) { this.items = items.ToList(); }
        public int Count => items.Count;
        public ReportObject this[int index] => items[index];
        public ReportObject this[string name] =>
            items.FirstOrDefault(o => string.Equals(o.Name, name, StringComparison.OrdinalIgnoreCase))
            ?? throw new IndexOutOfRangeException("Invalid object name: " + name);
        public IEnumerator<ReportObject> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    public class Section
    {
        internal readonly List<ReportObject> Objects = new List<ReportObject>();
        public string Name { get; set; }
        public AreaSectionKind Kind { get; set; }
        public int Height { get; set; }
        public SectionFormat SectionFormat { get; } = new SectionFormat();
        public ReportObjects ReportObjects => new ReportObjects(Objects);
        internal string SuppressWhen;
    }

    public class Sections : IEnumerable<Section>
    {
        private readonly List<Section> items;
        internal Sections(List<Section> items) { this.items = items; }
        public int Count => items.Count;
        public Section this[int index] => items[index];
        public Section this[string name] =>
            items.FirstOrDefault(s => string.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase))
            ?? throw new IndexOutOfRangeException("Invalid section name: " + name);
        public IEnumerator<Section> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    public class ReportDefinition
    {
        internal readonly List<Section> SectionList = new List<Section>();
        public Sections Sections => new Sections(SectionList);
        public ReportObjects ReportObjects => new ReportObjects(SectionList.SelectMany(s => s.Objects));
    }

    public class ParameterFieldDefinition : IParameterField
    {
        public string Name { get; internal set; }
        public string ParameterFieldName => Name;
        public string ReportName { get; internal set; } = "";
        public ParameterValues CurrentValues { get; } = new ParameterValues();
        public bool HasCurrentValue => CurrentValues.Count > 0;
        public void ApplyCurrentValues(ParameterValues values) { CurrentValues.Clear(); CurrentValues.AddRange(values); }
    }

    public class ParameterFieldDefinitions : IEnumerable<ParameterFieldDefinition>
    {
        private readonly List<ParameterFieldDefinition> items;
        internal ParameterFieldDefinitions(List<ParameterFieldDefinition> items) { this.items = items; }
        public int Count => items.Count;
        public ParameterFieldDefinition this[int index] => items[index];
        public ParameterFieldDefinition this[string name] =>
            items.FirstOrDefault(p => string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase))
            ?? throw new ArgumentException("Invalid parameter field name: " + name);
        public IEnumerator<ParameterFieldDefinition> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    public class DataDefinition
    {
        internal readonly List<ParameterFieldDefinition> Parameters = new List<ParameterFieldDefinition>();
        public ParameterFieldDefinitions ParameterFields => new ParameterFieldDefinitions(Parameters);
    }

    public class PrintOptions
    {
        public PaperOrientation PaperOrientation { get; set; } = PaperOrientation.Portrait;
        /// <summary>Margins in twips; a quarter inch on each side unless the layout or ApplyPageMargins says otherwise.</summary>
        public PageMargins PageMargins { get; private set; } = new PageMargins(360, 360, 360, 360);
        public void ApplyPageMargins(PageMargins margins) => PageMargins = margins;
    }

    public class Subreports : IEnumerable<ReportDocument>
    {
        private readonly List<ReportDocument> items;
        internal Subreports(List<ReportDocument> items) { this.items = items; }
        public int Count => items.Count;
        [IndexerName("Item")]
        public ReportDocument this[string name] =>
            items.FirstOrDefault(r => string.Equals(r.Name, name, StringComparison.OrdinalIgnoreCase))
            ?? throw new IndexOutOfRangeException("Invalid subreport name: " + name);
        public ReportDocument this[int index] => items[index];
        public IEnumerator<ReportDocument> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    public class ReportDocument : Component
    {
        private ReportDefinition definition = new ReportDefinition();
        private DataDefinition dataDefinition = new DataDefinition();
        internal readonly List<ReportDocument> SubreportList = new List<ReportDocument>();
        internal DataSet Data;
        /// <summary>The table whose rows repeat the detail sections (the layout's table attribute).</summary>
        internal string DetailTable;
        internal ReportDocument Parent;

        public string Name { get; set; } = "";
        public string FileName { get; private set; }
        public bool IsLoaded { get; private set; }
        public bool IsSubreport => Parent != null;

        public ReportDefinition ReportDefinition { get { EnsureLoaded(); return definition; } }
        public DataDefinition DataDefinition { get { EnsureLoaded(); return dataDefinition; } }
        public Subreports Subreports { get { EnsureLoaded(); return new Subreports(SubreportList); } }
        public PrintOptions PrintOptions { get; } = new PrintOptions();
        public ExportOptions ExportOptions { get; } = new ExportOptions();

        /// <summary>Reads the layout from a file, or (report classes) from their embedded resource. Loading the same
        /// layout again keeps the loaded report as it is.</summary>
        public virtual void Load(string filename)
        {
            if (IsLoaded && string.Equals(FileName, filename, StringComparison.OrdinalIgnoreCase)) return;
            if (!File.Exists(filename)) throw new LoadSaveReportException("Load report failed: " + filename + " not found.");
            using (var s = File.OpenRead(filename)) LoadFrom(s, filename);
        }

        internal void LoadFrom(Stream layout, string filename)
        {
            definition = new ReportDefinition();
            dataDefinition = new DataDefinition();
            SubreportList.Clear();
            Layout.Read(this, layout);
            FileName = filename;
            IsLoaded = true;
        }

        internal void Reset(ReportDefinition d, DataDefinition dd) { definition = d; dataDefinition = dd; IsLoaded = true; }

        protected virtual void EnsureLoaded()
        {
        }

        public void SetDataSource(DataSet dataSet) { EnsureLoaded(); Data = dataSet; }

        public void SetDataSource(DataTable dataTable)
        {
            EnsureLoaded();
            if (dataTable.DataSet != null) { Data = dataTable.DataSet; DetailTable = dataTable.TableName; return; }
            var ds = new DataSet();
            ds.Tables.Add(dataTable);
            Data = ds;
            DetailTable = dataTable.TableName;
        }

        public void SetParameterValue(string name, object value) => Parameter(this, name).ApplyCurrentValues(Values(value));

        public void SetParameterValue(string name, object value, string subreport) =>
            Parameter(Subreports[subreport], name).ApplyCurrentValues(Values(value));

        public void SetParameterValue(int index, object value) => DataDefinition.ParameterFields[index].ApplyCurrentValues(Values(value));

        private static ParameterFieldDefinition Parameter(ReportDocument report, string name) => report.DataDefinition.ParameterFields[name];

        private static ParameterValues Values(object value)
        {
            if (value is ParameterValues pv) return pv;
            var values = new ParameterValues();
            if (value is ParameterValue v) values.Add(v); else values.AddValue(value);
            return values;
        }

        public void Export() => Export(ExportOptions);

        public void Export(ExportOptions options)
        {
            if (options.ExportDestinationType != ExportDestinationType.DiskFile || !(options.ExportDestinationOptions is DiskFileDestinationOptions disk))
                throw new NotSupportedException("Only export to a disk file is supported.");
            ExportToDisk(options.ExportFormatType, disk.DiskFileName);
        }

        public void ExportToDisk(ExportFormatType format, string fileName)
        {
            using (var file = File.Create(fileName)) Write(format, file);
        }

        public Stream ExportToStream(ExportFormatType format)
        {
            var ms = new MemoryStream();
            Write(format, ms);
            ms.Position = 0;
            return ms;
        }

        private void Write(ExportFormatType format, Stream stream)
        {
            EnsureLoaded();
            if (format != ExportFormatType.PortableDocFormat) throw new NotSupportedException("Only PDF export is supported.");
            new Renderer(this).Save(stream);
        }

        public void Close()
        {
            Data = null;
        }
    }

    /// <summary>A report class compiled into an assembly: its layout is the embedded resource FullResourceName, loaded
    /// on first use.</summary>
    public class ReportClass : ReportDocument
    {
        public virtual string ResourceName { get; set; }
        public virtual string FullResourceName { get; set; }
        public virtual bool NewGenerator { get; set; }

        public override void Load(string filename)
        {
            if (!string.Equals(filename, ResourceName, StringComparison.OrdinalIgnoreCase)) { base.Load(filename); return; }
            if (IsLoaded && string.Equals(FileName, filename, StringComparison.OrdinalIgnoreCase)) return;
            using (var s = GetType().Assembly.GetManifestResourceStream(FullResourceName))
            {
                if (s == null) throw new LoadSaveReportException("Load report failed: resource " + FullResourceName + " not found.");
                LoadFrom(s, filename);
            }
        }

        protected override void EnsureLoaded()
        {
            if (!IsLoaded && ResourceName != null) Load(ResourceName);
        }
    }
}
