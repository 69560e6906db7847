// Stand-in for the ComponentOne report engine (namespace C1.Win.FlexReport) and its viewer (C1.Win.FlexViewer) as
// parts 014 (EditVehicles_Report) and 015 (Reports_FlexReportViewer, NDT_ISMReport) call them: plain. A report
// definition (.flxr) here is a small XML text holding one or more reports:
//   <Reports>
//     <Report Name="ISM Report">
//       <Parameter Name="EvaluationName"/>
//       <DataSource Name="Main" RecordSource="ReportTable"/>
//       <Field Name="Title" Text="ISM Report"/>
//       <Field Name="Images" Subreport="ISM Report-Images"/>
//     </Report>
//   </Reports>
// The same, as elements (<C1FlexReportDefinitions><Report><Name>…</Name><Parameters><ReportParameter>…, <DataSources>,
// <Fields><TextField>/<SubreportField>), as .flxr files write them, is read too.
// A report takes its parameter values and its data (a table handed in as Recordset, or a DataSet .xml file named by
// ConnectionString) and renders as plain text: its name, parameters, field texts, data rows and subreports.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Xml.Linq;

namespace C1.Win.FlexReport
{
    public class C1FlexReport : Component
    {
        private XElement _definition;
        private string _reportDefinition;
        private string _reportName;
        private List<ReportParameter> _parameters = new List<ReportParameter>();
        private List<DataSource> _dataSources = new List<DataSource>();
        private List<object> _fields = new List<object>();

        /// <summary>The definition text (all its reports); the one named by ReportName is used.</summary>
        public string ReportDefinition
        {
            get { return _reportDefinition; }
            set { _reportDefinition = value; _definition = null; }
        }

        public string ReportName
        {
            get { return _reportName; }
            set { _reportName = value; _definition = null; }
        }

        /// <summary>Reads a definition and takes the report of that name from it.</summary>
        public void Load(Stream stream, string reportName)
        {
            XElement all = XElement.Load(stream);
            XElement report = Find(all, reportName);
            if (report == null) throw new ArgumentException("The definition holds no report named '" + reportName + "'.", nameof(reportName));
            _reportDefinition = all.ToString();
            _reportName = reportName;
            Apply(all, report);
        }

        public IList<ReportParameter> Parameters { get { EnsureLoaded(); return _parameters; } }
        public IList<DataSource> DataSources { get { EnsureLoaded(); return _dataSources; } }
        public DataSource DataSource { get { return DataSources[0]; } }
        public IEnumerable Fields { get { EnsureLoaded(); return _fields; } }

        private static XElement Find(XElement all, string name)
        {
            return all.Name == "Report" && Value(all, "Name") == name ? all
                : all.Elements("Report").FirstOrDefault(r => Value(r, "Name") == name);
        }

        /// <summary>An attribute of the definition, or the child element of that name.</summary>
        private static string Value(XElement e, string name)
        {
            return (string)e.Attribute(name) ?? (string)e.Element(name);
        }

        private void EnsureLoaded()
        {
            if (_definition != null || string.IsNullOrEmpty(_reportDefinition)) return;
            XElement all = XElement.Parse(_reportDefinition);
            Apply(all, Find(all, _reportName) ?? (all.Name == "Report" ? all : all.Elements("Report").FirstOrDefault()) ?? all);
        }

        private void Apply(XElement all, XElement report)
        {
            _definition = report;
            _parameters = report.Elements("Parameter").Concat(report.Elements("Parameters").Elements()).Select(p => new ReportParameter(Value(p, "Name"))).ToList();
            _dataSources = report.Elements("DataSource").Concat(report.Elements("DataSources").Elements()).Select(d => new DataSource(Value(d, "Name"), Value(d, "RecordSource"))).ToList();
            if (_dataSources.Count == 0) _dataSources.Add(new DataSource("Main", null));
            _fields = report.Elements("Field").Concat(report.Elements("Fields").Elements()).Select(f =>
            {
                string sub = Value(f, "Subreport");
                if (sub == null) return (object)new TextField(Value(f, "Name"), Value(f, "Text"));
                var subreport = new C1FlexReport();
                XElement subDefinition = Find(all, sub);
                if (subDefinition == null) throw new InvalidDataException("The definition holds no subreport named '" + sub + "'.");
                subreport._reportDefinition = _reportDefinition;
                subreport._reportName = sub;
                subreport.Apply(all, subDefinition);
                return new SubreportField(Value(f, "Name"), subreport);
            }).ToList();
        }

        /// <summary>The report as plain text.</summary>
        internal string Render()
        {
            EnsureLoaded();
            var text = new StringBuilder();
            Render(text, "");
            return text.ToString();
        }

        private void Render(StringBuilder text, string indent)
        {
            text.Append(indent).AppendLine(_reportName);
            foreach (ReportParameter p in _parameters) text.Append(indent).AppendLine(p.Name + ": " + p.Value);
            foreach (object f in _fields)
                if (f is TextField t && !string.IsNullOrEmpty(t.Text)) text.Append(indent).AppendLine(t.Text);
            DataTable table = _dataSources[0].Table();
            if (table != null)
            {
                text.Append(indent).AppendLine(string.Join("\t", table.Columns.Cast<DataColumn>().Select(c => c.ColumnName)));
                foreach (DataRow row in table.Rows)
                    if (row.RowState != DataRowState.Deleted) text.Append(indent).AppendLine(string.Join("\t", row.ItemArray.Select(v => Convert.ToString(v))));
            }
            foreach (object f in _fields)
                if (f is SubreportField s) { text.AppendLine(); s.Subreport.Render(text, indent + "    "); }
        }
    }

    public class ReportParameter
    {
        internal ReportParameter(string name) { Name = name; }
        public string Name { get; }
        public object Value { get; set; }
    }

    /// <summary>Where a report's rows come from: a table, view or data set set as Recordset, else the DataSet .xml file that ConnectionString names.</summary>
    public class DataSource
    {
        internal DataSource(string name, string recordSource) { Name = name; RecordSource = recordSource; }
        public string Name { get; }
        public string RecordSource { get; set; }
        public string ConnectionString { get; set; }
        public object Recordset { get; set; }

        internal DataTable Table()
        {
            if (Recordset is DataTable table) return table;
            if (Recordset is DataView view) return view.ToTable();
            DataSet set = Recordset as DataSet;
            if (set == null && !string.IsNullOrEmpty(ConnectionString) && File.Exists(ConnectionString))
            {
                set = new DataSet();
                set.ReadXml(ConnectionString);
            }
            if (set == null || set.Tables.Count == 0) return null;
            return RecordSource != null && set.Tables.Contains(RecordSource) ? set.Tables[RecordSource] : set.Tables[0];
        }
    }

    public class TextField
    {
        internal TextField(string name, string text) { Name = name; Text = text; }
        public string Name { get; }
        public string Text { get; set; }
    }

    public class SubreportField
    {
        internal SubreportField(string name, C1FlexReport subreport) { Name = name; Subreport = subreport; }
        public string Name { get; }
        public C1FlexReport Subreport { get; }
    }
}

namespace C1.Win.FlexViewer
{
    using C1.Win.FlexReport;

    /// <summary>Shows the report set as DocumentSource as plain text.</summary>
    public class C1FlexViewer : UserControl, ISupportInitialize
    {
        private readonly TextBox _page = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, WordWrap = false, Dock = DockStyle.Fill };
        private object _documentSource;

        public C1FlexViewer()
        {
            _page.Font = new System.Drawing.Font(System.Drawing.FontFamily.GenericMonospace, 9);
            Controls.Add(_page);
        }

        public object DocumentSource
        {
            get { return _documentSource; }
            set
            {
                _documentSource = value;
                _page.Text = value is C1FlexReport report ? report.Render().Replace(Environment.NewLine, "\r\n") : "";
            }
        }

        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }
}
