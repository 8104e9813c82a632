// Stand-in for the Crystal Reports engine (CrystalDecisions.CrystalReports.Engine and
// CrystalDecisions.Shared), which no registry serves and which does not run here. It holds only
// the members that the report-to-JSON tool and searchRPT call.
//
// The engine's binary .rpt format can't be read here, so a report file for this stand-in is a
// plain XML description of the report:
//
//   <Report>
//     <Group field="CUSTCD" />                           one per group, in order: group i pairs
//                                                        with GroupHeaderSection{i+1} and
//                                                        GroupFooterSection{i+1}
//     <Section name="GroupHeaderSection1" kind="GroupHeader" height="300" suppress="false">
//       <Text name="Text1" text="Customer" />
//       <DatabaseField name="Field1" field="CUSTCD" formulaName="{ORDERS.CUSTCD}" />
//       <FormulaField name="Field2" field="Total" formulaName="{@Total}" text="{ORDERS.QTY} * 2" />
//       <SummaryField name="Field3" field="Sum of ORDERS.QTY" formulaName="Sum ({ORDERS.QTY})" group="1" />
//       <Line name="Line1" lineStyle="SingleLine" />
//       <Box name="Box1" lineStyle="DashLine" />
//       <Picture name="Picture1" />
//     </Section>
//   </Report>
//
// kind is an AreaSectionKind name. Every object may also carry align (an Alignment name),
// suppress (true/false), and, for text and fields, font, size, bold and italic. A summary's group
// is the 1-based number of its Group; without it the summary has no group. Missing attributes
// are empty, false, 0 or the enum's first value.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using CrystalDecisions.Shared;

namespace CrystalDecisions.Shared
{
    public enum AreaSectionKind { ReportHeader, PageHeader, GroupHeader, Detail, GroupFooter, PageFooter, ReportFooter }

    public enum Alignment { DefaultAlign, LeftAlign, HorizontalCenterAlign, RightAlign, Justified }

    public enum LineStyle { NoLine, SingleLine, DoubleLine, DashLine, DotLine }
}

namespace CrystalDecisions.CrystalReports.Engine
{
    public class ReportDocument : IDisposable
    {
        public ReportDefinition ReportDefinition { get; private set; }
        public DataDefinition DataDefinition { get; private set; }

        /// <summary>Reads the report file; throws for a missing or unreadable one.</summary>
        public void Load(string filename)
        {
            // Read as a file path: XDocument.Load(string) would take "Y:/..." for a URI.
            XElement root;
            using (var stream = File.OpenRead(filename))
                root = XDocument.Load(stream).Root;
            var groups = root.Elements("Group")
                .Select(g => new Group { ConditionField = new DatabaseFieldDefinition { Name = Attr(g, "field") } })
                .ToList();
            DataDefinition = new DataDefinition { Groups = new Groups(groups) };
            ReportDefinition = new ReportDefinition
            {
                Sections = new Sections(root.Elements("Section").Select(s => new Section
                {
                    Name = Attr(s, "name"),
                    Kind = Parse<AreaSectionKind>(s, "kind"),
                    Height = (int)Number(s, "height"),
                    SectionFormat = new SectionFormat { EnableSuppress = Flag(s, "suppress") },
                    ReportObjects = new ReportObjects(s.Elements().Select(o => ReadObject(o, groups)).ToList())
                }).ToList())
            };
        }

        static ReportObject ReadObject(XElement element, List<Group> groups)
        {
            ReportObject reportObject;
            switch (element.Name.LocalName)
            {
                case "Text":
                    reportObject = new TextObject { Text = Attr(element, "text"), Font = ReadFont(element) };
                    break;
                case "DatabaseField":
                    reportObject = new FieldObject { DataSource = new DatabaseFieldDefinition(), Font = ReadFont(element) };
                    break;
                case "FormulaField":
                    reportObject = new FieldObject { DataSource = new FormulaFieldDefinition { Text = Attr(element, "text") }, Font = ReadFont(element) };
                    break;
                case "SummaryField":
                    int group = (int)Number(element, "group");
                    reportObject = new FieldObject
                    {
                        DataSource = new SummaryFieldDefinition { Group = group > 0 ? groups[group - 1] : null },
                        Font = ReadFont(element)
                    };
                    break;
                case "Line":
                    reportObject = new LineObject { LineStyle = Parse<LineStyle>(element, "lineStyle") };
                    break;
                case "Box":
                    reportObject = new BoxObject { LineStyle = Parse<LineStyle>(element, "lineStyle") };
                    break;
                case "Picture":
                    reportObject = new PictureObject();
                    break;
                default:
                    throw new FormatException("Unknown report object: " + element.Name.LocalName);
            }
            if (reportObject is FieldObject field)
            {
                field.DataSource.Name = Attr(element, "field");
                field.DataSource.FormulaName = Attr(element, "formulaName");
            }
            reportObject.Name = Attr(element, "name");
            reportObject.ObjectFormat = new ObjectFormat
            {
                HorizontalAlignment = Parse<Alignment>(element, "align"),
                EnableSuppress = Flag(element, "suppress")
            };
            return reportObject;
        }

        static Font ReadFont(XElement element)
        {
            return new Font
            {
                Name = Attr(element, "font"),
                Size = Number(element, "size"),
                Bold = Flag(element, "bold"),
                Italic = Flag(element, "italic")
            };
        }

        static string Attr(XElement element, string name) => (string)element.Attribute(name) ?? "";

        static bool Flag(XElement element, string name) => (bool?)element.Attribute(name) ?? false;

        static float Number(XElement element, string name) => (float?)element.Attribute(name) ?? 0;

        static T Parse<T>(XElement element, string name) where T : struct
        {
            string value = Attr(element, name);
            return value == "" ? default(T) : (T)Enum.Parse(typeof(T), value);
        }

        public void Close()
        {
        }

        public void Dispose()
        {
        }
    }

    public class ReportDefinition
    {
        public Sections Sections { get; internal set; }
    }

    public class DataDefinition
    {
        public Groups Groups { get; internal set; }
    }

    /// <summary>The engine's read-only collections: counted, indexed and enumerated.</summary>
    public abstract class ReportCollection<T> : IEnumerable
    {
        readonly List<T> items;

        internal ReportCollection(List<T> items)
        {
            this.items = items;
        }

        public int Count => items.Count;

        public T this[int index] => items[index];

        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class Sections : ReportCollection<Section>
    {
        internal Sections(List<Section> items) : base(items) { }
    }

    public class Groups : ReportCollection<Group>
    {
        internal Groups(List<Group> items) : base(items) { }
    }

    public class ReportObjects : ReportCollection<ReportObject>
    {
        internal ReportObjects(List<ReportObject> items) : base(items) { }
    }

    public class Group
    {
        public FieldDefinition ConditionField { get; internal set; }
    }

    public class Section
    {
        public string Name { get; internal set; }
        public AreaSectionKind Kind { get; internal set; }
        public int Height { get; internal set; }
        public SectionFormat SectionFormat { get; internal set; }
        public ReportObjects ReportObjects { get; internal set; }
    }

    public class SectionFormat
    {
        public bool EnableSuppress { get; internal set; }
    }

    public class ObjectFormat
    {
        public Alignment HorizontalAlignment { get; internal set; }
        public bool EnableSuppress { get; internal set; }
    }

    /// <summary>The font as named in the report, kept apart from System.Drawing.Font, which Mono renames.</summary>
    public class Font
    {
        public string Name { get; internal set; }
        public float Size { get; internal set; }
        public bool Bold { get; internal set; }
        public bool Italic { get; internal set; }
    }

    public abstract class ReportObject
    {
        public string Name { get; internal set; }
        public ObjectFormat ObjectFormat { get; internal set; }
    }

    public class TextObject : ReportObject
    {
        public string Text { get; internal set; }
        public Font Font { get; internal set; }
    }

    public class FieldObject : ReportObject
    {
        public FieldDefinition DataSource { get; internal set; }
        public Font Font { get; internal set; }
    }

    public class LineObject : ReportObject
    {
        public LineStyle LineStyle { get; internal set; }
    }

    public class BoxObject : ReportObject
    {
        public LineStyle LineStyle { get; internal set; }
    }

    public class PictureObject : ReportObject
    {
    }

    public abstract class FieldDefinition
    {
        public string Name { get; internal set; }
        public string FormulaName { get; internal set; }
    }

    public class DatabaseFieldDefinition : FieldDefinition
    {
    }

    public class FormulaFieldDefinition : FieldDefinition
    {
        public string Text { get; internal set; }
    }

    public class SummaryFieldDefinition : FieldDefinition
    {
        public Group Group { get; internal set; }
    }
}
