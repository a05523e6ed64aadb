// Stand-in for CrystalDecisions.CrystalReports.Engine (Crystal Reports runtime). A report layout is a
// small XML file of tables, fields, formulas, sections and subreports, or an empty placeholder; the
// tables and formulas the caller sets (SetDataSource, FormulaFields by name) are added as it goes.
// Viewing, printing and export render the bound rows and formula values as plain text.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml.Linq;
using CrystalDecisions.Shared;

namespace CrystalDecisions.CrystalReports.Engine
{
    public enum EngineExceptionErrorID { }

    public class PrintException : Exception
    {
        public PrintException(string message, EngineExceptionErrorID errorID) : base(message) { }
    }

    public class ReportDocument : IDisposable
    {
        public string Name { get; set; } = "";
        public string FilePath { get; private set; } = "";
        public Database Database { get; } = new Database();
        public DataDefinition DataDefinition { get; } = new DataDefinition();
        public ReportDefinition ReportDefinition { get; } = new ReportDefinition();
        public SummaryInfo SummaryInfo { get; } = new SummaryInfo();
        public PrintOptions PrintOptions { get; } = new PrintOptions();

        public void Load(string filename, OpenReportMethod openMethod)
        {
            if (!File.Exists(filename)) throw new FileNotFoundException("Report file not found", filename);
            FilePath = filename;
            Name = Path.GetFileNameWithoutExtension(filename);
            string text = File.ReadAllText(filename);
            // Reads the file as an XML layout, where Crystal Reports loads a binary .rpt file. A
            // file that is empty or holds only whitespace gives a report with no tables, formulas,
            // sections or subreports.
            if (text.Trim().Length > 0) ReadLayout(XElement.Parse(text));
        }

        // Unloads the layout; the document holds no file open.
        public void Close() { FilePath = ""; }

        public void Dispose() { Close(); }

        void ReadLayout(XElement layout)
        {
            foreach (XElement e in layout.Elements("Table"))
            {
                Table t = Database.Tables.Add((string)e.Attribute("Name"));
                foreach (XElement f in e.Elements("Field"))
                    t.Fields.Add((string)f.Attribute("Name"), (FieldValueType)Enum.Parse(typeof(FieldValueType), (string)f.Attribute("Type") ?? "StringField"));
            }
            foreach (XElement e in layout.Elements("Formula"))
                DataDefinition.FormulaFields[(string)e.Attribute("Name")].Text = e.Value;
            foreach (XElement e in layout.Elements("Section"))
            {
                Section s = new Section((AreaSectionKind)Enum.Parse(typeof(AreaSectionKind), (string)e.Attribute("Kind")));
                foreach (XElement o in e.Elements())
                {
                    ReportObject r;
                    if (o.Name == "FieldObject")
                        r = new FieldObject(Database.Tables[(string)o.Attribute("Table")]?.Fields[(string)o.Attribute("Field")]);
                    else
                        r = new TextObject(o.Value);
                    r.Name = (string)o.Attribute("Name");
                    s.ReportObjects.Add(r);
                    ReportDefinition.ReportObjects.Add(r);
                }
                ReportDefinition.Sections.Add(s);
            }
            foreach (XElement e in layout.Elements("Subreport"))
            {
                ReportDocument sub = new ReportDocument { Name = (string)e.Attribute("Name") };
                sub.ReadLayout(e);
                ReportDefinition.ReportObjects.Add(new SubreportObject(this, sub));
            }
        }

        XElement WriteLayout(string tag)
        {
            XElement x = new XElement(tag, new XAttribute("Name", Name));
            foreach (Table t in Database.Tables)
                x.Add(new XElement("Table", new XAttribute("Name", t.Name),
                    t.Fields.Cast<FieldDefinition>().Select(f => new XElement("Field", new XAttribute("Name", f.Name), new XAttribute("Type", f.ValueType)))));
            foreach (FormulaFieldDefinition f in DataDefinition.FormulaFields)
                x.Add(new XElement("Formula", new XAttribute("Name", f.Name), f.Text));
            foreach (Section s in ReportDefinition.Sections)
                x.Add(new XElement("Section", new XAttribute("Kind", s.Kind), s.ReportObjects.Cast<ReportObject>().Select(r => r is FieldObject fo
                    ? new XElement("FieldObject", new XAttribute("Name", r.Name ?? ""), new XAttribute("Table", fo.DataSource?.TableName ?? ""), new XAttribute("Field", fo.DataSource?.Name ?? ""))
                    : new XElement("TextObject", new XAttribute("Name", r.Name ?? ""), (r as TextObject)?.Text))));
            foreach (SubreportObject s in ReportDefinition.ReportObjects.OfType<SubreportObject>())
                x.Add(s.Subreport.WriteLayout("Subreport"));
            return x;
        }

        /// <summary>
        /// Does nothing in this stub, whereas Crystal's Refresh makes the report read its data
        /// again.
        /// </summary>
        public void Refresh() { }

        public void SaveAs(string filename, ReportFileFormat fileFormat)
        {
            // The fileFormat argument is ignored. The layout is written back as the XML that Load
            // reads, not as an .rpt file.
            WriteLayout("Report").Save(filename);
        }

        public ReportDocument OpenSubreport(string subreportName)
        {
            foreach (SubreportObject s in ReportDefinition.ReportObjects.OfType<SubreportObject>())
                if (string.Equals(s.SubreportName, subreportName, StringComparison.OrdinalIgnoreCase)) return s.Subreport;
            throw new ArgumentException("No subreport named " + subreportName);
        }

        /// <summary>Binds each DataTable to the report table of its name, adding the tables the layout lacks.</summary>
        public void SetDataSource(DataSet dataSet)
        {
            foreach (DataTable dt in dataSet.Tables)
                (Database.Tables[dt.TableName] ?? Database.Tables.Add(dt.TableName)).SetDataSource(dt);
        }

        public void PrintToPrinter(int nCopies, bool collated, int startPageN, int endPageN)
        {
            // The printer is a folder of plain files: MVPTAX_PRINT_DIR, else <temp>/mvptax-print.
            string dir = Environment.GetEnvironmentVariable("MVPTAX_PRINT_DIR") ?? Path.Combine(Path.GetTempPath(), "mvptax-print");
            Directory.CreateDirectory(dir);
            string printer = string.IsNullOrEmpty(PrintOptions.PrinterName) ? "default" : PrintOptions.PrinterName;
            string file = Path.Combine(dir, printer + "_" + Name + "_" + DateTime.Now.ToString("yyyyMMdd_HHmmssfff") + ".txt");
            // The startPageN, endPageN and collated arguments are ignored, so every page goes out
            // with each copy. An nCopies of zero or less still writes one copy. Nothing is sent to
            // a real printer.
            File.WriteAllText(file, string.Concat(Enumerable.Repeat(ToText(), Math.Max(1, nCopies))));
        }

        public void ExportToDisk(ExportFormatType formatType, string fileName)
        {
            // The formatType argument is ignored, so the file gets the plain-text rendering and
            // not a PDF or another exported format.
            File.WriteAllText(fileName, ToText());
        }

        /// <summary>The plain rendering: formulas, then each table's rows, then the subreports.</summary>
        public string ToText()
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("Report " + Name + "  (" + PrintOptions.PaperOrientation + ")");
            if (!string.IsNullOrEmpty(SummaryInfo.ReportComments)) sb.AppendLine(SummaryInfo.ReportComments);
            foreach (FormulaFieldDefinition f in DataDefinition.FormulaFields)
                sb.AppendLine("Formula " + f.Name + " = " + f.Text);
            foreach (Table t in Database.Tables)
            {
                sb.AppendLine("Table " + t.Name);
                if (t.Data == null) continue;
                sb.AppendLine(string.Join("\t", t.Data.Columns.Cast<DataColumn>().Select(c => c.ColumnName)));
                foreach (DataRow r in t.Data.Rows)
                    sb.AppendLine(string.Join("\t", r.ItemArray.Select(v => Convert.ToString(v))));
            }
            foreach (SubreportObject s in ReportDefinition.ReportObjects.OfType<SubreportObject>())
                sb.AppendLine("Subreport " + s.SubreportName).Append(s.Subreport.ToText());
            return sb.ToString();
        }
    }

    public class Database
    {
        public Tables Tables { get; } = new Tables();
    }

    public class Tables : IEnumerable
    {
        readonly List<Table> items = new List<Table>();
        public int Count => items.Count;
        public Table this[int index] => items[index];
        public Table this[string name] => items.FirstOrDefault(t => string.Equals(t.Name, name, StringComparison.OrdinalIgnoreCase));
        internal Table Add(string name) { Table t = new Table(name); items.Add(t); return t; }
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class Table
    {
        internal Table(string name) { Name = name; }
        public string Name { get; }
        public FieldDefinitions Fields { get; } = new FieldDefinitions();
        internal DataTable Data;

        /// <summary>Binds a DataTable; its columns become the fields the layout did not name.</summary>
        public void SetDataSource(object val)
        {
            Data = (DataTable)val;
            foreach (DataColumn c in Data.Columns)
                if (Fields[c.ColumnName] == null) Fields.Add(c.ColumnName, ValueTypeOf(c.DataType)).TableName = Name;
        }

        static FieldValueType ValueTypeOf(Type t)
        {
            switch (Type.GetTypeCode(t))
            {
                case TypeCode.Boolean: return FieldValueType.BooleanField;
                case TypeCode.SByte: return FieldValueType.Int8sField;
                case TypeCode.Byte: return FieldValueType.Int8uField;
                case TypeCode.Int16: return FieldValueType.Int16sField;
                case TypeCode.UInt16: return FieldValueType.Int16uField;
                case TypeCode.Int32: return FieldValueType.Int32sField;
                case TypeCode.UInt32: return FieldValueType.Int32uField;
                case TypeCode.Decimal: case TypeCode.Double: case TypeCode.Single: case TypeCode.Int64: return FieldValueType.NumberField;
                case TypeCode.DateTime: return FieldValueType.DateTimeField;
                default: return FieldValueType.StringField;
            }
        }
    }

    public class FieldDefinitions : IEnumerable
    {
        readonly List<FieldDefinition> items = new List<FieldDefinition>();
        public int Count => items.Count;
        public FieldDefinition this[string name] => items.FirstOrDefault(f => string.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase));
        internal FieldDefinition Add(string name, FieldValueType type) { FieldDefinition f = new FieldDefinition { Name = name, ValueType = type }; items.Add(f); return f; }
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class FieldDefinition
    {
        public string Name { get; internal set; }
        public FieldValueType ValueType { get; internal set; }
        internal string TableName;
    }

    public class DataDefinition
    {
        public FormulaFieldDefinitions FormulaFields { get; } = new FormulaFieldDefinitions();
    }

    /// <summary>A formula asked for by a name the layout lacks is added, as the caller sets it.</summary>
    public class FormulaFieldDefinitions : IEnumerable
    {
        readonly List<FormulaFieldDefinition> items = new List<FormulaFieldDefinition>();
        public int Count => items.Count;
        public FormulaFieldDefinition this[object nameOrIndex]
        {
            get
            {
                if (!(nameOrIndex is string)) return items[Convert.ToInt32(nameOrIndex)];
                string name = (string)nameOrIndex;
                FormulaFieldDefinition f = items.FirstOrDefault(x => string.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase));
                if (f == null) { f = new FormulaFieldDefinition { Name = name }; items.Add(f); }
                return f;
            }
        }
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class FormulaFieldDefinition
    {
        public string Name { get; internal set; }
        public string Text { get; set; } = "";
    }

    public class SummaryInfo
    {
        public string ReportComments { get; set; }
    }

    public class PrintOptions
    {
        PageMargins margins = new PageMargins { bottomMargin = 360, leftMargin = 360, rightMargin = 360, topMargin = 360 };
        public PaperOrientation PaperOrientation { get; set; } = PaperOrientation.DefaultPaperOrientation;
        public PrinterDuplex PrinterDuplex { get; set; } = PrinterDuplex.Default;
        public string PrinterName { get; set; } = "";
        public PageMargins PageMargins => margins;
        public void ApplyPageMargins(PageMargins margins) { this.margins = margins; }
    }

    public class ReportDefinition
    {
        public Sections Sections { get; } = new Sections();
        public ReportObjects ReportObjects { get; } = new ReportObjects();
    }

    public class Sections : IEnumerable
    {
        readonly List<Section> items = new List<Section>();
        public int Count => items.Count;
        public Section this[int index] => items[index];
        internal void Add(Section s) { items.Add(s); }
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class Section
    {
        internal Section(AreaSectionKind kind) { Kind = kind; }
        public AreaSectionKind Kind { get; }
        public ReportObjects ReportObjects { get; } = new ReportObjects();
    }

    public class ReportObjects : IEnumerable
    {
        readonly List<ReportObject> items = new List<ReportObject>();
        public int Count => items.Count;
        public ReportObject this[int index] => items[index];
        internal void Add(ReportObject r) { items.Add(r); }
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public abstract class ReportObject
    {
        public string Name { get; internal set; }
        public abstract ReportObjectKind Kind { get; }
    }

    public class SubreportObject : ReportObject
    {
        readonly ReportDocument parent;
        internal readonly ReportDocument Subreport;
        internal SubreportObject(ReportDocument parent, ReportDocument subreport) { this.parent = parent; Subreport = subreport; Name = subreport.Name; }
        public override ReportObjectKind Kind => ReportObjectKind.SubreportObject;
        public string SubreportName => Subreport.Name;
        public ReportDocument OpenSubreport(string subreportName) => parent.OpenSubreport(subreportName);
    }

    public class TextObject : ReportObject
    {
        internal TextObject(string text) { Text = text; }
        internal string Text;
        public override ReportObjectKind Kind => ReportObjectKind.TextObject;
        public Font Font { get; private set; } = new Font("Arial", 9);
        public void ApplyFont(Font font) { Font = font; }
    }

    public class FieldObject : ReportObject
    {
        internal FieldObject(FieldDefinition field) { DataSource = field ?? new FieldDefinition { Name = "", ValueType = FieldValueType.StringField }; }
        public override ReportObjectKind Kind => ReportObjectKind.FieldObject;
        public FieldDefinition DataSource { get; }
        public FieldFormat FieldFormat { get; } = new FieldFormat();
        public ObjectFormat ObjectFormat { get; } = new ObjectFormat();
        public Font Font { get; private set; } = new Font("Arial", 9);
        public void ApplyFont(Font font) { Font = font; }
    }

    public class ObjectFormat
    {
        public Alignment HorizontalAlignment { get; set; } = Alignment.DefaultAlign;
    }

    public class FieldFormat
    {
        public DateTimeFieldFormat DateTimeFormat { get; } = new DateTimeFieldFormat();
        public NumericFieldFormat NumericFormat { get; } = new NumericFieldFormat();
    }

    public class DateTimeFieldFormat
    {
        public DateFieldFormat DateFormat { get; } = new DateFieldFormat();
        public TimeFieldFormat TimeFormat { get; } = new TimeFieldFormat();
    }

    public class DateFieldFormat
    {
        public DayFormat DayFormat { get; set; }
        public MonthFormat MonthFormat { get; set; }
        public YearFormat YearFormat { get; set; }
    }

    public class TimeFieldFormat
    {
        public HourFormat HourFormat { get; set; }
        public string HourMinuteSeparator { get; set; } = ":";
        public MinuteFormat MinuteFormat { get; set; }
        public string MinuteSecondSeparator { get; set; } = ":";
        public SecondFormat SecondFormat { get; set; }
        public AMPMFormat AMPMFormat { get; set; }
        public string AMString { get; set; } = "AM";
        public string PMString { get; set; } = "PM";
    }

    public class NumericFieldFormat
    {
        public CurrencySymbolFormat CurrencySymbolFormat { get; set; }
        public bool EnableUseLeadingZero { get; set; }
        public short DecimalPlaces { get; set; }
        public NegativeFormat NegativeFormat { get; set; }
    }
}
