/*
 * A dialog for entering daily high and low temperatures over three weeks and showing a five-day
 * mean of daily averages. The controller holds the optional test date, the read-only flag and the
 * reading found for the test date. The form helper registers a project-date picker and a test-date
 * picker, and the test-date picker registers the grid helper as its child. When the picked date
 * changes, the grid helper rebuilds 21 linked daily readings and binds each week to one grid as
 * four rows. Editing a high or low writes through to a stored record, creating it once both values
 * exist, and recomputes the means that depend on that day. Startup must run after construction so
 * the pickers receive their first values.
 */
using IDataContextORMapping = SMS04AddIn.ORMapping.IDataContext;
using pc07.UI.Common;
using pcToolsCore;
using SMS04AddIn.UI;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace peldeNia
{
    public class FiveDayMeanController : pc07.UI.Common.pcFormControllerBase<IDataContextORMapping>
    {
        internal DateTime? _TestDate;

        private readonly bool _isReadOnly;

        internal DailyReadingUI _TestDateReading;

        /// <summary>
        /// The grids are repainted after a unit change so their cells read the values again.
        /// </summary>
        protected override void OnUnitSystemChange(bool NewSystemIsEnglish)
        {
            base.OnUnitSystemChange(NewSystemIsEnglish);
            this.GetBinding<TemperatureGridsHelper>()?.OnUnitsChanged();
        }

        public FiveDayMeanController(pc07.IAmDaldaraProject project, DateTime? TestDate, bool isReadOnly) : base()
        {
            Project = project;
            _TestDate = TestDate;
            _isReadOnly = isReadOnly;
        }

        /// <summary>
        /// Computes a test date's mean without the dialog by building the same 21-day window and
        /// taking the reading whose date matches.
        /// </summary>
        public static double? SilentFiveDayMean(pc07.IAmDaldaraProject project, DateTime date)
        {
            return TemperatureGridsHelper.GenerateDailyReadings(project, date.Date).Where(r => r.Date == date.Date).FirstOrDefault().FiveDayMean;
        }

        internal bool IsReadOnly => _isReadOnly;

        /// <summary>
        /// When no test date was given, this reads as default(DateTime) rather than null.
        /// </summary>
        internal DateTime EndDate { get => _TestDate ?? default; set => _TestDate = value; }

        /// <summary>
        /// Null until a grid load finds a reading matching the test date, or when no test date was
        /// given.
        /// </summary>
        public double? ResultingValue => _TestDateReading?.FiveDayMean;

    }

    internal class FiveDayMeanFormHelper : BindingHelperForm<FiveDayMeanController, FiveDayMean>
    {
        internal FiveDayMeanFormHelper(FiveDayMeanController controller, FiveDayMean form) : base(controller, form, "", "Five Day Mean")
        {
            controller.AddBinding(new ProjectDateHelper(controller, form, this));
            controller.AddBinding(new FiveDayMeanDateHelper(controller, form, this));
        }

        /// <summary>
        /// The date helpers must start before the visibility checks, and the test-date panel and
        /// legend are shown only when the caller fixed a test date.
        /// </summary>
        internal void Startup()
        {
            controller.GetBinding<ProjectDateHelper>().Startup();
            controller.GetBinding<FiveDayMeanDateHelper>().Startup();
            this.Form.pnlTestDate.Visible = controller._TestDate.HasValue;
            this.Form.lblTestDateLegend.Visible = controller._TestDate.HasValue;
        }
    }

    internal class ProjectDateHelper : DateTimePicker<FiveDayMeanController, FiveDayMean>
    {
        internal ProjectDateHelper(FiveDayMeanController controller, FiveDayMean form, BindingBase parent) :
            base(controller, form.dtpProjectDate, "The date associated with this evaluation.", "", false, parent)
        {
        }

        /// <summary>
        /// The value always comes from the project's default date and writes are discarded, so this
        /// picker only displays that date.
        /// </summary>
        protected override DateTime DateValue {
            get => controller.Project.DefaultDate;
            set { }
        }

        internal void Startup()
        {
            this.ctl.Value = DateValue;
        }
    }

    internal class FiveDayMeanDateHelper : DateTimePicker<FiveDayMeanController, FiveDayMean>
    {
        private Control _label;
        private DateTime _DateValue;

        /// <summary>
        /// The grid helper is registered here with this picker as its parent, so it exists before
        /// Startup assigns the first date.
        /// </summary>
        internal FiveDayMeanDateHelper(FiveDayMeanController controller, FiveDayMean form, BindingBase parent) :
            base(controller, form.dtpTestDateSelector, "Pick the end date of the five days", "Date Picker", true, parent)
        {
            this._label = form.lblSelectDate;
            controller.AddBinding(new TemperatureGridsHelper(controller, form, this));
            form.dtpTestDateSelector.ValueChanged += this.OnValueChanged;
        }

        /// <summary>
        /// A fixed test date wins, and otherwise the picker starts at the project's default date.
        /// </summary>
        internal void Startup()
        {
            if (controller._TestDate.HasValue)
            {
                this.ctl.Value = controller._TestDate.Value;
            }
            else
            {
                this.ctl.Value = controller.Project.DefaultDate;
            }
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            if (!controller._TestDate.HasValue)
            {
                _label.Text = "Select a date";
            }
            // The picker can be changed only when the dialog is editable and no test date was
            // fixed by the caller.
            this.ctl.Enabled = !controller.IsReadOnly & !controller._TestDate.HasValue;
        }

        /// <summary>
        /// Every user change of the picker goes through the DateValue setter, which triggers the
        /// grid rebuild.
        /// </summary>
        private void OnValueChanged(object? sender, EventArgs e)
        {
            DateValue = ctl.Value;
        }

        protected override DateTime DateValue {
            get {
                return _DateValue;
            }

            // The time part is dropped so later date comparisons work on whole days, and change
            // notification makes the grid helper reload.
            set {
                _DateValue = value.Date;
                this.NotifyInterestedParties();
            }
        }

        internal DateTime DateValueInternal => DateValue;
    }

    /// <summary>
    /// Presents one property of seven daily readings as a grid row, with one column property per
    /// weekday.
    /// </summary>
    internal class DailyReadingUIRow
    {
        private IEnumerable<DailyReadingUI> _items;
        private System.Reflection.PropertyInfo _myProperty;
        private string _label;

        public DailyReadingUIRow(string Label, IEnumerable<DailyReadingUI> items, string propertyName)
        {
            _label = Label;
            _items = items;
            // The property is looked up by name, so the names passed in must match DailyReadingUI
            // properties exactly, such as "High" or "FiveDayMean".
            _myProperty = typeof(DailyReadingUI).GetProperty(propertyName);
        }

        /// <summary>
        /// A row holds seven consecutive days, so each weekday matches at most one reading.
        /// </summary>
        private DailyReadingUI DayReading(DayOfWeek d)
        {
            return _items.Where(i => i.Date.DayOfWeek == d).FirstOrDefault();
        }

        internal string PropertyName => _myProperty.Name;

        private DailyReadingUI MondayReading => this._items.Where(i => i.Date.DayOfWeek == DayOfWeek.Monday).FirstOrDefault();

        public string Label => _label;

        /// <summary>
        /// The getter and setter read and write the named property on the reading for that weekday.
        /// </summary>
        public double? Monday {
            get => (double?)_myProperty.GetValue(MondayReading);
            set => _myProperty.SetValue(MondayReading, value);
        }

        public double? Tuesday {
            get => (double?)_myProperty.GetValue(DayReading(DayOfWeek.Tuesday));
            set => _myProperty.SetValue(DayReading(DayOfWeek.Tuesday), value);
        }

        public double? Wednesday {
            get => (double?)_myProperty.GetValue(DayReading(DayOfWeek.Wednesday));
            set => _myProperty.SetValue(DayReading(DayOfWeek.Wednesday), value);
        }

        public double? Thursday {
            get => (double?)_myProperty.GetValue(DayReading(DayOfWeek.Thursday));
            set => _myProperty.SetValue(DayReading(DayOfWeek.Thursday), value);
        }

        public double? Friday {
            get => (double?)_myProperty.GetValue(DayReading(DayOfWeek.Friday));
            set => _myProperty.SetValue(DayReading(DayOfWeek.Friday), value);
        }

        public double? Saturday {
            get => (double?)_myProperty.GetValue(DayReading(DayOfWeek.Saturday));
            set => _myProperty.SetValue(DayReading(DayOfWeek.Saturday), value);
        }

        public double? Sunday {
            get => (double?)_myProperty.GetValue(DayReading(DayOfWeek.Sunday));
            set => _myProperty.SetValue(DayReading(DayOfWeek.Sunday), value);
        }
    }

    /// <summary>
    /// Wraps one calendar day, either backed by a stored high/low record or holding unsaved values
    /// until both are entered.
    /// </summary>
    internal class DailyReadingUI
    {
        private SMS04AddIn.ORMapping.ICollectItems<IDailyHighLowTemp> _dhlCollection;
        private DateTime _myDate;
        private IDailyHighLowTemp _dhl;
        private double? _tempHigh;
        private double? _tempLow;
        private double? _fiveDayMean;
        private DailyReadingUI _PreviousDay;
        private DailyReadingUI _NextDay;

        public DailyReadingUI(DateTime myDate, SMS04AddIn.ORMapping.ICollectItems<IDailyHighLowTemp> dhlCollection)
        {
            _myDate = myDate;
            _dhlCollection = dhlCollection;
            // The record is matched on the date part only, and the first match is used if several
            // exist.
            _dhl = dhlCollection.Members.Where(dhl => dhl.DateOfTemp.Date.Equals(myDate.Date)).FirstOrDefault();
        }

        /// <summary>
        /// The stored record's date takes precedence over the constructor date when a record
        /// exists.
        /// </summary>
        public DateTime Date => _dhl?.DateOfTemp ?? _myDate;

        public DayOfWeek day => this.Date.DayOfWeek;

        /// <summary>
        /// With a stored record, a null value is ignored and the old high stays. Without one, the
        /// value is held locally until the low also arrives.
        /// </summary>
        public double? High {
            get => _dhl != null ? _dhl.uHigh : _tempHigh;
            set {
                if (_dhl != null)
                {
                    if (value.HasValue)
                    {
                        _dhl.uHigh = value.Value;
                        AverageValueChanged();
                    }
                }
                else
                {
                    _tempHigh = value;
                    this.CheckDHL();
                }
            }
        }

        public double? Low {
            get => _dhl != null ? _dhl.uLow : _tempLow;
            set {
                if (_dhl != null)
                {
                    if (value.HasValue)
                    {
                        _dhl.uLow = value.Value;
                        AverageValueChanged();
                    }
                }
                else
                {
                    _tempLow = value;
                    this.CheckDHL();
                }
            }
        }

        /// <summary>
        /// A record is created and saved only when both values are present. For example, entering a
        /// high of 80 keeps it local, and a later low of 60 creates the record with both values.
        /// </summary>
        private void CheckDHL()
        {
            if (_dhl == null && _tempLow.HasValue && _tempHigh.HasValue)
            {
                _dhl = _dhlCollection.AddNewItem();
                _dhl.DateOfTemp = _myDate.Date;
                _dhl.uLow = _tempLow.Value;
                _dhl.uHigh = _tempHigh.Value;
                _dhl.SaveChanges();
                this.AverageValueChanged();
            }
        }

        /// <summary>
        /// This day's mean is recomputed, then the loop recomputes the following days, whose means
        /// depend on this day's average. The loop starts at c = 0 and breaks after computing at c =
        /// 5, so days +1 through +6 are refreshed.
        /// </summary>
        private void AverageValueChanged()
        {
            this.CalculateFiveDay();
            int c = 0;
            var x = this.NextDay;
            while (x != null)
            {
                x.CalculateFiveDay();
                if (c == 5) { break; }
                x = x.NextDay;
                c++;
            }
        }

        /// <summary>
        /// The mean averages the five days before this one, not including this day itself. A day
        /// without a stored record keeps its previous mean.
        /// </summary>
        internal void CalculateFiveDay()
        {
            if (_dhl != null)
            {
                var x = PreviousDay;
                double total = 0, count = 0;
                while (x != null)
                {
                    // The walk stops at the first day that lacks an average, so only an unbroken
                    // run of five counts. For example, averages 70, 72, 68, 71 and 69 on the five
                    // prior days give a mean of 350 / 5 = 70.
                    if (!x.Average.HasValue) { break; }
                    total += x.Average.Value;
                    x = x.PreviousDay;
                    count++;
                    if (count == 5) { break; }
                }

                if (count == 5)
                {
                    _fiveDayMean = total / count;
                }
                else
                {
                    // A gap, or too few earlier days in the list, leaves the mean null. The first
                    // day of the window therefore never has a mean.
                    _fiveDayMean = default;
                }
            }
        }

        /// <summary>
        /// The average is null unless both low and high are known. For example, a low of 60 and a
        /// high of 80 give 70.
        /// </summary>
        public double? Average => Low != null && High != null ? (Low + High) / 2 : default;

        public double? FiveDayMean => _fiveDayMean;

        public DailyReadingUI PreviousDay { get => _PreviousDay; set => _PreviousDay = value; }
        public DailyReadingUI NextDay { get => _NextDay; set => _NextDay = value; }
    }

    /// <summary>
    /// Drives three week grids from one list of linked daily readings and styles them after each
    /// binding.
    /// </summary>
    internal class TemperatureGridsHelper : DataGridViewHelper<FiveDayMeanController, FiveDayMean>
    {
        private Font _boldFont;
        private Font _normalFont;
        private DataGridView[] _ctls;
        private FiveDayMeanDateHelper _parent;

        internal TemperatureGridsHelper(FiveDayMeanController controller, FiveDayMean form, BindingBase parent) :
            base(controller, form.dgvWeek1, "Enter temperature values", "Five Day Temperature values", true, parent)
        {
            // All three grids share the same handlers and settings, although the base binding is
            // tied to the first grid only.
            _ctls = new DataGridView[] { Form.dgvWeek1, Form.dgvWeek2, Form.dgvWeek3 };
            _parent = parent as FiveDayMeanDateHelper;
            InitializeGridValues();
        }

        private void InitializeGridValues()
        {
            // The bold font derives from the first grid's font and is applied to filled
            // five-day-mean cells.
            _normalFont = ctl.Font;
            _boldFont = new Font(_normalFont, FontStyle.Bold);
            foreach (var c in _ctls)
            {
                c.RowHeadersVisible = false;
                c.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders;
                c.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                c.AutoGenerateColumns = false;
                c.Enabled = !controller.IsReadOnly;
                foreach (DataGridViewColumn dgvc in c.Columns)
                {
                    if (dgvc.DataPropertyName != "Label")
                    {
                        // Value columns show one decimal, and missing values appear as "?".
                        dgvc.DefaultCellStyle.Format = "#.0";
                        dgvc.DefaultCellStyle.NullValue = "?";
                    }
                }

                c.CellValueChanged += Ctl_CellValueChanged;
                c.DataBindingComplete += Ctl_DataBindingComplete;
                c.CellFormatting += Ctl_CellFormatting;
                c.DataError += Ctl_DataError;
            }
        }

        private void Ctl_DataError(object? sender, DataGridViewDataErrorEventArgs e)
        {
            // Conversion failures from typed input are swallowed so the grid does not throw.
            e.ThrowException = false;
        }

        /// <summary>
        /// The window is centred on the picked date, but the controller's reading is matched to the
        /// fixed test date. With no test date, no reading matches.
        /// </summary>
        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            base.OnNotificationOfChange(ItemChanged);
            DateTime d = _parent.DateValueInternal;
            var items = GenerateDailyReadings(controller.Project, d);

            this.controller._TestDateReading = items.Where(r => r.Date == controller._TestDate).FirstOrDefault();
            this.LoadDailyReadingsToGrid(items);
        }

        /// <summary>
        /// The start moves five days back, then back to a Sunday, and the window spans 21 days. A
        /// Wednesday starts ten days earlier, and a Thursday, the worst case, starts eleven days
        /// earlier. The date therefore falls inside the first two weeks with at least five earlier
        /// days for its mean.
        /// </summary>
        internal static IEnumerable<DailyReadingUI> GenerateDailyReadings(pc07.IAmDaldaraProject project, DateTime startDate)
        {
            var DHL = project.FiveDayMean.DailyHighLowTemperatures;
            startDate = startDate.AddDays(-5);
            while (startDate.DayOfWeek != DayOfWeek.Sunday)
            {
                startDate = startDate.AddDays(-1);
            }
            var endDate = startDate.AddDays(21);
            List<DailyReadingUI> dailyreadings = new List<DailyReadingUI>();
            for (var d = startDate; d < endDate; d = d.AddDays(1))
            {
                dailyreadings.Add(new DailyReadingUI(d, DHL));
            }
            // Each day is paired with the one after it. Item1 is the later day and Item2 the
            // earlier, which links every day to its neighbours, leaving the ends open.
            foreach (var x in dailyreadings.Zip(dailyreadings.Skip(1), (d0, d1) => Tuple.Create(d1, d0)))
            {
                x.Item1.PreviousDay = x.Item2;
                x.Item2.NextDay = x.Item1;
            }
            // Means are computed only after all links exist, because each one walks back through
            // PreviousDay.
            foreach (var r in dailyreadings)
            {
                r.CalculateFiveDay();
            }
            return dailyreadings;
        }

        private void LoadDailyReadingsToGrid(IEnumerable<DailyReadingUI> readings)
        {
            try
            {
                this.Form.SuspendLayout();
                // The first reading is the window's Sunday, and each grid takes the next seven
                // days.
                var weekStart = readings.First().Date;
                foreach (var c in _ctls)
                {
                    try
                    {
                        c.SuspendLayout();
                        // The source is cleared before the column tags change, so the binding that
                        // follows sees the new dates.
                        c.DataSource = null;
                        int count = 0;
                        foreach (DataGridViewColumn col in c.Columns)
                        {
                            // Non-label columns are assumed to be in day order, so the nth value
                            // column gets weekStart plus n days.
                            if (col.DataPropertyName != "Label")
                            {
                                DateTime D = weekStart.AddDays(count);
                                col.Tag = D;
                                col.HeaderText = $"{D.DayOfWeek} {controller.DataContext.UnitsText.Temperature}\n{D.Date.ToShortDateString()}";
                                count++;
                            }
                        }
                        var r = readings.SkipWhile(dr => dr.Date != weekStart.Date).Take(7).ToList();
                        BindingList<DailyReadingUIRow> blr = new BindingList<DailyReadingUIRow>();
                        // The row order matters: the formatting handler treats row index 3 as the
                        // five-day mean row, and the binding handler colours rows 0 and 1 as highs
                        // and lows.
                        blr.Add(new DailyReadingUIRow("Daily Highs", r, "High"));
                        blr.Add(new DailyReadingUIRow("Daily Lows", r, "Low"));
                        blr.Add(new DailyReadingUIRow("Daily Average", r, "Average"));
                        blr.Add(new DailyReadingUIRow("Five day mean", r, "FiveDayMean"));
                        c.DataSource = blr;
                    }
                    finally
                    {
                        c.ResumeLayout();
                    }

                    weekStart = weekStart.AddDays(7);
                }
            }
            finally
            {
                this.Form.ResumeLayout();
            }
        }

        private void Ctl_DataBindingComplete(object? sender, DataGridViewBindingCompleteEventArgs e)
        {
            if (sender == null || !(sender is DataGridView)) { return; }
            var ctl = sender as DataGridView;
            foreach (DataGridViewColumn col in ctl.Columns)
            {
                if (col.DataPropertyName == "Label")
                {
                    col.ReadOnly = true;
                }
                else
                {
                    // Every value column needs its date Tag, which LoadDailyReadingsToGrid sets
                    // before binding.
                    var T = (DateTime)col.Tag;
                    // The project's default date colours the whole column. Otherwise the four days
                    // before the test date colour only the high and low cells. The test date
                    // itself colours the whole column.
                    if (T.Date == this.controller.Project.DefaultDate.Date)
                    {
                        foreach (DataGridViewRow r in ctl.Rows)
                        {
                            r.Cells[col.Index].Style.BackColor = Color.LightCyan;
                        }
                    }
                    else if (controller._TestDate.HasValue && T.Date <= controller._TestDate.Value.Date.AddDays(-1) && T.Date > controller._TestDate.Value.Date.AddDays(-5))
                    {
                        foreach (DataGridViewRow r in ctl.Rows)
                        {
                            if (r.Index == 0 | r.Index == 1)
                            {
                                r.Cells[col.Index].Style.BackColor = Color.LightGreen;
                            }
                        }
                    }
                    else if (controller._TestDate.HasValue && T.Date == controller._TestDate.Value.Date)
                    {
                        foreach (DataGridViewRow r in ctl.Rows)
                        {
                            r.Cells[col.Index].Style.BackColor = Color.LightGreen;
                        }
                    }
                    else
                    {
                        col.DefaultCellStyle.BackColor = SystemColors.Window;
                    }
                }
            }

            foreach (DataGridViewRow r in ctl.Rows)
            {
                if (r.DataBoundItem is DailyReadingUIRow br)
                {
                    // Computed rows are made read-only and shaded, because Average and FiveDayMean
                    // have no setters.
                    if (br.PropertyName == "Average" | br.PropertyName == "FiveDayMean") { r.ReadOnly = true; r.DefaultCellStyle.BackColor = SystemColors.ControlLight; }
                }
            }
        }

        /// <summary>
        /// One edit can change means in later days shown in another grid, so all three grids are
        /// repainted.
        /// </summary>
        private void Ctl_CellValueChanged(object? sender, DataGridViewCellEventArgs e)
        {
            foreach (DataGridView c in _ctls)
            {
                c.Refresh();
            }
        }

        private void Ctl_CellFormatting(object? sender, DataGridViewCellFormattingEventArgs e)
        {
            if (sender == null || !(sender is DataGridView)) { return; }
            var ctl = sender as DataGridView;
            // Only the five-day mean row is styled, with column 0 skipped as the label column.
            // Bold marks a computed mean, and the normal font marks a missing one.
            if (e.RowIndex == 3 && e.ColumnIndex != 0)
            {
                if (ctl[e.ColumnIndex, e.RowIndex].Value == null)
                {
                    ctl.Rows[e.RowIndex].Cells[e.ColumnIndex].Style.Font = _normalFont;
                }
                else
                {
                    ctl.Rows[e.RowIndex].Cells[e.ColumnIndex].Style.Font = _boldFont;
                }
            }
        }

        public void OnUnitsChanged()
        {
            foreach (DataGridView c in _ctls)
            {
                c.Refresh();
            }
        }
    }
}
