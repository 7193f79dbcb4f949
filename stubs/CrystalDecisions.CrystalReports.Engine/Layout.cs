// Stand-in for the Crystal Reports .rpt format (not served): the stand-in reads its own plain XML layout.
//   <Report orientation="Portrait|Landscape" table="detail table" margins="l,t,r,b">
//     <Parameters>Name1, Name2, ...</Parameters>                       (in index order)
//     <Section name="..." kind="ReportHeader|PageHeader|GroupHeader|Detail|GroupFooter|ReportFooter|PageFooter"
//              class="..." height="twips" suppress="{?BoolParameter}|!{?BoolParameter}">
//       <Text name left top width height class suppress>text, may hold {?Parameter}</Text>
//       <Field name source="table.column|column|{?Parameter}|PageNofM|PageNumber|PrintDate" .../>
//       <Picture name source="table.column" .../>  <Line name .../>  <Box name .../>  <Subreport name report="subreport name" .../>
//       (a Subreport object with suppressBlank="true" is left out when its subreport has no rows: Suppress Blank Subreport;
//       a Field's source "x % y" is Crystal's percentage operator, x as a percentage of y, each a column or {?Parameter};
//       a Field's source "Sum(table.column)" is Crystal's summary of the column over the report's rows, and
//       "Sum(table.column; table.other=value)" a running total of the rows whose other column holds value;
//       a suppress condition "{?Parameter}=value" or "{?Parameter}<>value" compares the parameter with the text,
//       "PageNumber=n" or "PageNumber<>n" the page the object prints on with n)
//       <Subreport name report="..." link="column=subreport column" .../>   (in a Detail section: Crystal's subreport
//         link; for each row the subreport prints only its rows whose column holds the row's value, nothing when none)
//     </Section>
//     <Subreport name="x.rpt" table="..."> Parameters and Sections as above </Subreport>
//   </Report>
// Positions are in twips (1440 an inch). An object without left follows the one before it (120 apart), without
// width it is 1440 wide, without height 240 high. A section without kind takes it from its name. An object with
// suppress="true" is suppressed (ObjectFormat.EnableSuppress) until the code clears it.
using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using CrystalDecisions.Shared;

namespace CrystalDecisions.CrystalReports.Engine
{
    internal static class Layout
    {
        internal static void Read(ReportDocument report, Stream stream)
        {
            XElement root;
            try { root = XDocument.Load(stream).Root; }
            catch (Exception ex) { throw new LoadSaveReportException("Load report failed: the layout is not readable.", ex); }
            ReadReport(report, root);
            foreach (var sub in root.Elements("Subreport"))
            {
                var doc = new ReportDocument { Name = (string)sub.Attribute("name"), Parent = report };
                ReadReport(doc, sub);
                report.SubreportList.Add(doc);
            }
            foreach (var o in report.ReportDefinition.ReportObjects.OfType<SubreportObject>()) o.Owner = report;
        }

        private static void ReadReport(ReportDocument report, XElement e)
        {
            var definition = new ReportDefinition();
            var data = new DataDefinition();
            report.DetailTable = (string)e.Attribute("table");
            if ((string)e.Attribute("orientation") == "Landscape") report.PrintOptions.PaperOrientation = PaperOrientation.Landscape;
            var m = ((string)e.Attribute("margins"))?.Split(',').Select(int.Parse).ToArray();
            if (m != null) report.PrintOptions.ApplyPageMargins(new PageMargins(m[0], m[1], m[2], m[3]));
            foreach (var name in ((string)e.Element("Parameters") ?? "").Split(',').Select(x => x.Trim()).Where(x => x != ""))
                data.Parameters.Add(new ParameterFieldDefinition { Name = name, ReportName = report.Name });
            foreach (var s in e.Elements("Section"))
            {
                var section = new Section
                {
                    Name = (string)s.Attribute("name"),
                    Height = (int?)s.Attribute("height") ?? 0,
                    SuppressWhen = (string)s.Attribute("suppress"),
                };
                section.Kind = s.Attribute("kind") != null ? (AreaSectionKind)Enum.Parse(typeof(AreaSectionKind), (string)s.Attribute("kind")) : KindOf(section.Name);
                section.SectionFormat.CssClass = (string)s.Attribute("class") ?? "";
                int next = 0;
                foreach (var o in s.Elements())
                {
                    ReportObject obj;
                    switch (o.Name.LocalName)
                    {
                        case "Text": obj = new TextObject { Text = o.Value }; break;
                        case "Field": obj = new FieldObject { DataSource = (string)o.Attribute("source") ?? (string)o.Attribute("name") }; break;
                        case "Picture": obj = new BlobFieldObject { DataSource = (string)o.Attribute("source") ?? "" }; break;
                        case "Line": obj = new LineObject(); break;
                        case "Box": obj = new BoxObject(); break;
                        case "Subreport": obj = new SubreportObject { SubreportName = (string)o.Attribute("report"), SuppressIfBlank = (bool?)o.Attribute("suppressBlank") ?? false, Link = (string)o.Attribute("link") }; break;
                        default: throw new LoadSaveReportException("Unknown report object " + o.Name.LocalName);
                    }
                    obj.Name = (string)o.Attribute("name");
                    obj.Left = (int?)o.Attribute("left") ?? next;
                    obj.Top = (int?)o.Attribute("top") ?? 0;
                    obj.Width = (int?)o.Attribute("width") ?? (obj is LineObject ? 10800 : 1440);
                    obj.Height = (int?)o.Attribute("height") ?? (obj is LineObject ? 20 : 240);
                    obj.ObjectFormat.CssClass = (string)o.Attribute("class") ?? "";
                    obj.SuppressWhen = (string)o.Attribute("suppress");
                    obj.ObjectFormat.EnableSuppress = obj.SuppressWhen == "true";
                    next = obj.Left + obj.Width + 120;
                    section.Objects.Add(obj);
                }
                definition.SectionList.Add(section);
            }
            report.Reset(definition, data);
        }

        private static AreaSectionKind KindOf(string name)
        {
            foreach (AreaSectionKind k in Enum.GetValues(typeof(AreaSectionKind)))
                if (name.StartsWith(k.ToString(), StringComparison.OrdinalIgnoreCase)) return k;
            // Crystal's own numbering: Section1 report header, 2 page header, 3 details, 4 report footer, 5 page footer.
            switch (name)
            {
                case "Section1": return AreaSectionKind.ReportHeader;
                case "Section2": return AreaSectionKind.PageHeader;
                case "Section4": return AreaSectionKind.ReportFooter;
                case "Section5": return AreaSectionKind.PageFooter;
                default: return AreaSectionKind.Detail;
            }
        }
    }
}
