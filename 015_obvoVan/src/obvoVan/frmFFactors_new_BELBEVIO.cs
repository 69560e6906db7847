/*
 * Three helpers fill a DataTableViewer grid from a DataTable, and a chart trend-line class holds
 * point arrays for C1Chart. The F-factor and pass-to-coverage helpers add four grid columns and
 * sort the table's default view by vehicle and then passes. Each value is parsed and reformatted
 * as text, and only the first row for each vehicle and formatted pass count is kept. The message
 * helper shows a lone result row in a message box, or lists all messages in the grid. The trend
 * line keeps whatever arrays its Calculate call receives and hands them back through its getters.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using SMS04;
using pcToolsCore;
using pc07.UI.Common;
using C1.Win.C1Chart;

namespace obvoVan
{
    /// <summary>
    /// Shows vehicle F factors, one grid row per vehicle and pass count, with every cell already
    /// converted to formatted text.
    /// </summary>
    internal class FFactorFormHelper : IDataTableViewHelper
    {
        /// <summary>
        /// Each constant names a column in the incoming DataTable and is also the name of the grid
        /// column; only the F factor column gets a different header, "F Factor".
        /// </summary>
        private const string vehicleColumnName = "Vehicle";
        private const string loadColumnName = "Load";
        private const string passesColumnName = "Passes";
        private const string ffactorColumnName = "FFactor";
        private const string coverageColumnName = "Coverage";

        private readonly bool _isEnglishUnits;

        bool IDataTableViewHelper.AutosizeFormColumns
        {
            get { return true; }
        }

        internal FFactorFormHelper(bool isEnglishUnits)
        {
            _isEnglishUnits = isEnglishUnits;
        }

        /// <summary>
        /// Returns an empty string when the text is not a number. In English units the metric-ton
        /// value is converted to pounds and divided by 1000, so 10 tonnes becomes about 22,046
        /// pounds and displays as "22".
        /// </summary>
        private static string formatLoad(string loadString, bool isEnglishUnits)
        {
            string result = "";
            double load = 0.0;
            if (double.TryParse(loadString, out load))
            {
                if (isEnglishUnits)
                {
                    load = SMS04AddIn.ORMapping.Units.Measurements.Mass.Convert(pcMassUnits.TonMetric, pcMassUnits.PoundAvoirdupois, load) / 1000;
                }
                // "N0" rounds to a whole number and adds the current culture's group separators,
                // so 12345.6 shows as "12,346" in a US culture.
                result = load.ToString("N0");
            }
            return result;
        }

        private static string formatPasses(string passesString)
        {
            string result = "";
            double passes = 0.0;
            if (double.TryParse(passesString, out passes))
            {
                result = passes.ToString("N0");
            }
            return result;
        }

        private static string formatFFactor(string ffactorString)
        {
            string result = "";
            double ffactor = 0.0;
            if (double.TryParse(ffactorString, out ffactor))
            {
                // The F factor keeps two decimals, so 1.005 and 1.0 show as text such as "1.00" or
                // "1.01" depending on binary rounding.
                result = ffactor.ToString("F2");
            }
            return result;
        }

        private static string formatCoverage(string coverageString)
        {
            string result = "";
            double coverage = 0.0;
            if (double.TryParse(coverageString, out coverage))
            {
                result = coverage.ToString("N0");
            }
            return result;
        }

        bool IDataTableViewHelper.PrepareFormForDisplay(DataTableViewer form, DataTable theData)
        {
            // Holds vehicle::passes keys already added to the grid, so later duplicates are
            // dropped.
            HashSet<string> uniqueCheck = new HashSet<string>();
            form.Text = "Vehicle F Factors for projecting cracking in AC/PCC overlays";
            form.dgvData.Columns.Add(vehicleColumnName, vehicleColumnName);
            form.dgvData.Columns.Add(passesColumnName, passesColumnName);
            form.dgvData.Columns.Add(ffactorColumnName, "F Factor");
            form.dgvData.Columns.Add(coverageColumnName, coverageColumnName);
            // Sorting before the loop decides which duplicate survives. Within a vehicle the
            // highest pass counts come first, and the first row seen for a key wins.
            theData.DefaultView.Sort = "Vehicle ASC, Passes DESC";
            foreach (DataRowView row in theData.DefaultView)
            {
                List<string> displayRow = new List<string>()
                {
                    row[vehicleColumnName].ToString(),
                    formatPasses(row[passesColumnName].ToString()),
                    formatFFactor(row[ffactorColumnName].ToString()),
                    formatCoverage(row[coverageColumnName].ToString()),
                };
                // The key uses the formatted pass text, so passes of 999.8 and 1000.2 both become
                // "1,000" and count as one row for that vehicle.
                string key = displayRow[0] + "::" + displayRow[1];
                if (!uniqueCheck.Contains(key))
                {
                    form.dgvData.Rows.Add(displayRow.ToArray());
                    uniqueCheck.Add(key);
                }
            }
            return true;
        }

        void IDataTableViewHelper.AfterFormShown()
        {
            // do nothing
        }
    }

    /// <summary>
    /// Follows the same pattern as the F-factor helper, but its third column is the
    /// pass-to-coverage ratio.
    /// </summary>
    internal class PCRFormHelper : IDataTableViewHelper
    {
        private const string vehicleColumnName = "Vehicle";
        private const string passesColumnName = "Passes";
        /// <summary>
        /// This is both the DataTable column read from and the grid column name; the visible header
        /// is the shorter "Pass/Coverage".
        /// </summary>
        private const string ratioColumnName = "Pass to Coverage Ratio";
        private const string coverageColumnName = "Coverage";

        bool IDataTableViewHelper.AutosizeFormColumns
        {
            get { return true; }
        }

        internal PCRFormHelper()
        {}

        private static string formatPasses(string passesString)
        {
            string result = "";
            double passes = 0.0;
            if (double.TryParse(passesString, out passes))
            {
                result = passes.ToString("N0");
            }
            return result;
        }

        private static string formatPassToCoverageRatio(string pcrString)
        {
            string result = "";
            double pcr = 0.0;
            if (double.TryParse(pcrString, out pcr))
            {
                result = pcr.ToString("F2");
            }
            return result;
        }

        private static string formatCoverage(string coverageString)
        {
            string result = "";
            double coverage = 0.0;
            if (double.TryParse(coverageString, out coverage))
            {
                result = coverage.ToString("N0");
            }
            return result;
        }

        bool IDataTableViewHelper.PrepareFormForDisplay(DataTableViewer form, DataTable theData)
        {
            HashSet<string> uniqueCheck = new HashSet<string>();
            form.Text = "Vehicle Pass-to-Coverage Ratios and Coverages";
            form.dgvData.Columns.Add(vehicleColumnName, vehicleColumnName);
            form.dgvData.Columns.Add(passesColumnName, passesColumnName);
            form.dgvData.Columns.Add(ratioColumnName, "Pass/Coverage");
            form.dgvData.Columns.Add(coverageColumnName, coverageColumnName);
            theData.DefaultView.Sort = "Vehicle ASC, Passes DESC";
            foreach (DataRowView row in theData.DefaultView)
            {
                List<string> displayRow = new List<string>()
                {
                    row[vehicleColumnName].ToString(),
                    formatPasses(row[passesColumnName].ToString()),
                    formatPassToCoverageRatio(row[ratioColumnName].ToString()),
                    formatCoverage(row[coverageColumnName].ToString()),
                };
                // Same de-duplication rule: one grid row per vehicle and formatted pass count,
                // keeping the first row in the sorted view.
                string key = displayRow[0] + "::" + displayRow[1];
                if (!uniqueCheck.Contains(key))
                {
                    form.dgvData.Rows.Add(displayRow.ToArray());
                    uniqueCheck.Add(key);
                }
            }
            return true;
        }

        void IDataTableViewHelper.AfterFormShown()
        {
            // do nothing
        }
    }

    /// <summary>
    /// Presents calculation messages under a caption supplied by the caller.
    /// </summary>
    internal class ResultCalculationMessageFormHelper : IDataTableViewHelper
    {
        private readonly string _formCaption;
        private const string messageTypeColumnName = "Type";
        private const string messageColumnName = "Message";

        internal ResultCalculationMessageFormHelper(string formCaption)
        {
            _formCaption = formCaption;
        }

        bool IDataTableViewHelper.AutosizeFormColumns
        {
            get { return true; }
        }

        void IDataTableViewHelper.AfterFormShown()
        {
            // do nothing
        }

        bool IDataTableViewHelper.PrepareFormForDisplay(DataTableViewer form, DataTable theData)
        {
            bool result = false;
            // Exactly one row is shown as a message box instead of a grid. Zero rows take the else
            // branch, which returns true with an empty grid.
            if (theData.Rows.Count == 1)
            {
                // no messages; just an OK to move on.
                DataRow firstRow = theData.Rows[0];
                // Only the exact type text "Warning" gets the warning icon; any other value,
                // including empty, uses the information icon.
                MessageBoxIcon icon = (firstRow[messageTypeColumnName].ToString() == "Warning") ? MessageBoxIcon.Warning : MessageBoxIcon.Information;
                MessageBox.Show(firstRow[messageColumnName].ToString(), _formCaption, MessageBoxButtons.OK, icon);
                // False here marks that the message box already showed the content and the grid
                // was left unfilled.
                result = false;
            }
            else
            {
                // display any messages
                form.Text = _formCaption;
                form.dgvData.Columns.Add(messageTypeColumnName, messageTypeColumnName);
                form.dgvData.Columns.Add(messageColumnName, messageColumnName);
                // Orders messages alphabetically by their Type text, which groups each type
                // together in the grid.
                theData.DefaultView.Sort = "Type ASC";
                foreach (DataRowView row in theData.DefaultView)
                {
                    List<string> displayRow = new List<string>()
                    {
                        row[messageTypeColumnName].ToString(),
                        row[messageColumnName].ToString(),
                    };
                    form.dgvData.Rows.Add(displayRow.ToArray());
                }
                // True tells the caller that the grid now holds the messages.
                result = true;
            }
            return result;
        }
    }

    /// <summary>
    /// Trend line helper class.
    /// </summary>
    public class StrengthTrendLine_C1 : ICustomTrendLine
	{
		/// <summary>
		/// Last point arrays passed to Calculate; both are null until then or after empty input.
		/// </summary>
		double[] _x, _y;

		#region ICustomTrendLine Members

		/// <summary>
		/// Method that calculates the trend line. The trend line properties (Text, etc.) 
		/// are already set when this method is called.
		/// </summary>
		/// <param name="tl">Trend line object.</param>
		/// <param name="x">X values of the points.</param>
		/// <param name="y">Y values of the points.</param>
		public void Calculate(TrendLine tl, double[] x, double[] y)
		{
			// If either array is null or empty, both stored arrays are cleared. The getters then
			// return null rather than a partial pair.
			if (x == null || x.Length == 0 || y == null || y.Length == 0)
			{
				_x = null;
				_y = null;
			}
			else
			{
				// These assignments store references to the caller's arrays, so later changes to
				// those arrays show through GetXValues and GetYValues.
				_x = x;
				_y = y;
			}
        }

        /// <summary>
        /// Method that returns an array of X values for the points in the trend line.
        /// </summary>
        /// <returns>double[] containing X values.</returns>
        public double[] GetXValues()
		{
			return _x;
		}

		/// <summary>
		/// Method that returns an array of Y values for the points in the trend line.
		/// </summary>
		/// <returns>double[] containing Y values.</returns>
		public double[] GetYValues()
		{
			return _y;
		}

		/// <summary>
		/// Method to calculate an interpolated value of Y for specific X.
		/// </summary>
		/// <param name="x">X value to interpolate.</param>
		/// <returns>Interpolated Y value.</returns>
		public double GetY(double x)
		{
			return 0;
		}

		/// <summary>
		/// Text that will be displayed in legend for this trend line.
		/// </summary>
		public string Text
		{
			get { return "Strength"; }
		}
		#endregion
	}
}
