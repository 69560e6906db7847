/*
 * A modal dialog for editing backcalculation settings: maximum iterations, basin and modulus
 * percentage thresholds, the termination rule, and whether RMSE or total percent error is used.
 * Handlers write accepted values straight into the `_myValues` object the caller passed in, so the
 * caller reads results from that same object; edits made before Cancel stay in it. OnLoad fills
 * the controls from `_myValues`, or from `_parentValues` when `_myValues` is null. Each Validating
 * handler range-checks one textbox, stores only in-range values, and then recomputes whether Apply
 * is enabled. StringToLimits and LimitsToString convert the termination rule to and from a
 * pipe-delimited string used by the user profile.
 */
using System;
using System.Windows.Forms;
using pcToolsCore;

namespace obvoVan {
    public partial class BackcalculationParameters : Form {
        /// <summary>
        /// A mutable settings holder shared by reference between the caller and the dialog.
        /// Defaults are BasinOrModuli, RMSE on and YULEA mode on.
        /// </summary>
        public class backcalcParams {
            public int maxIterations;
            public double RMSEDeflectionBasin;
            public double RMSEModulusValue;
            public IHaveLayerSetProperties.BackCalcLimits RMSELimits = IHaveLayerSetProperties.BackCalcLimits.BasinOrModuli;
            public bool UseRMSE = true;
            public bool UseYULEA = true;
        }

        #region Members
		/// <summary>
		/// Read only by the reset handler, and only when there are no parent values.
		/// </summary>
		private pc07.DS.IUserProfile _UserProfile;
        /// <summary>
        /// Source for the reset handler when set. It is also shown on load when `_myValues` is
        /// null.
        /// </summary>
        private backcalcParams _parentValues = null;
        /// <summary>
        /// The object the handlers edit in place.
        /// </summary>
        private backcalcParams _myValues = null;
        /// <summary>
        /// Holds the bytes of the loaded PDF, so it is kept for the dialog's lifetime and disposed
        /// in OnClosed.
        /// </summary>
        private System.IO.MemoryStream _memoryStream;

		/// <summary>
		/// Inclusive bounds checked in txtMaxIterations_Validating: 10 and 100 pass, while 9 and
		/// 101 are rejected.
		/// </summary>
		private const int maxIterationsMinimumValue = 10;
		private const int maxIterationsMaximumValue = 100;

		/// <summary>
		/// Inclusive percentage bounds: 1 and 20 pass, while 0.5 and 20.1 are rejected.
		/// </summary>
		private const double rmseDeflectionBasinMinimumValue = 1;
		private const double rmseDeflectionBasinMaximumValue = 20;

		private const double rmseModulusMinimumValue = 1;
		private const double rmseModulusMaximumValue = 20;
        #endregion

        #region Constructors


        /// <summary>
        /// allowApply only sets Apply's starting state. After any textbox validates, setApplyState
        /// recomputes it from validation errors alone.
        /// </summary>
        public BackcalculationParameters(backcalcParams parentValues, backcalcParams myValues, pc07.DS.IUserProfile UserProfile, bool allowApply) {
            InitializeComponent();
            _parentValues = parentValues;
            _myValues = myValues;
            _UserProfile = UserProfile;
            cmdApply.Enabled = allowApply;

            // The RMSE/error choice can only be changed in YULEA mode, matching the note in
            // lblErrorExplanation.
            optUseRMSE.Enabled = _myValues.UseYULEA;
            optUseError.Enabled = _myValues.UseYULEA;

            // Subscribed after InitializeComponent, so setting these buttons in setControlValues
            // during OnLoad also relabels the texts.
            optUseRMSE.CheckedChanged += errorOptionChanged;
            optUseError.CheckedChanged += errorOptionChanged;

            // Any failure while loading the embedded PDF is swallowed, and the dialog still opens
            // with an empty Formulas tab.
            try
            {
                _memoryStream = new System.IO.MemoryStream(Properties.Resources.BackcalcEquations);
                PdfiumViewer.IPdfDocument doc = PdfiumViewer.PdfDocument.Load(_memoryStream);
                pdfViewer1.Document = doc;
            }
            catch (Exception)
            {
            }
        }
        #endregion

        #region Events

        protected override void OnClosed(EventArgs e)
        {
            base.OnClosed(e);

            if (_memoryStream != null)
            {
                _memoryStream.Dispose();
            }
        }

        /// <summary>
        /// For the three known enum values, exactly one termination option ends up checked. Each
        /// Checked change raises optionChanged, and the RMSE buttons raise errorOptionChanged, so
        /// both write back into `_myValues`.
        /// </summary>
        private void setControlValues(backcalcParams ValuesToUse) {
            txtMaxIterations.Text = ValuesToUse.maxIterations.ToString();
            txtRMSEDeflectionBasin.Text = ValuesToUse.RMSEDeflectionBasin.ToString();
            txtRMSEModulus.Text = ValuesToUse.RMSEModulusValue.ToString();

            optOnlyDeflectionBasin.Checked = ValuesToUse.RMSELimits == IHaveLayerSetProperties.BackCalcLimits.Basin;
            optEitherDeflectionBasinORModulus.Checked = ValuesToUse.RMSELimits == IHaveLayerSetProperties.BackCalcLimits.BasinOrModuli;
            optBothDeflectionBasinANDModulus.Checked = ValuesToUse.RMSELimits == IHaveLayerSetProperties.BackCalcLimits.BasinAndModuli;
            optUseRMSE.Checked = ValuesToUse.UseRMSE;
            optUseError.Checked = !ValuesToUse.UseRMSE;

        }
        /// <summary>
        /// `_myValues` takes precedence; parent values are displayed only when `_myValues` is null.
        /// </summary>
        protected override void OnLoad(EventArgs e) {
            base.OnLoad(e);
            if (_myValues != null) {
                setControlValues(_myValues);
                return;
            }
            if (_parentValues != null) {
                setControlValues(_parentValues);
            }


        }

        /// <summary>
        /// Only the prefix is compared, so "1|1|0|..." gives BasinAndModuli. Any unmatched string
        /// falls back to BasinOrModuli, the same result as "1|1|1".
        /// </summary>
        public static IHaveLayerSetProperties.BackCalcLimits StringToLimits(string param) {
            if (param.StartsWith("1|0|0")) {
                return IHaveLayerSetProperties.BackCalcLimits.Basin;
            }
            else if (param.StartsWith("1|1|0")) {
                return IHaveLayerSetProperties.BackCalcLimits.BasinAndModuli;
            }
            else if (param.StartsWith("1|1|1")) {
                return IHaveLayerSetProperties.BackCalcLimits.BasinOrModuli;
            }
            else {
                return IHaveLayerSetProperties.BackCalcLimits.BasinOrModuli;
            }

        }

        /// <summary>
        /// This is the inverse of StringToLimits. Any enum value not listed maps to "1|1|1", which
        /// reads back as BasinOrModuli.
        /// </summary>
        public static string LimitsToString(IHaveLayerSetProperties.BackCalcLimits param) {
            switch (param) {
                case IHaveLayerSetProperties.BackCalcLimits.Basin:
                    return "1|0|0";
                    
                case IHaveLayerSetProperties.BackCalcLimits.BasinAndModuli:
                    return "1|1|0";
                case IHaveLayerSetProperties.BackCalcLimits.BasinOrModuli:
                default:
                    return "1|1|1";
                    
            }
        }


        #endregion

        #region Event Handlers

        /// <summary>
        /// Raised by both the button being unchecked and the one being checked, so it runs twice
        /// per switch. Because it reads optUseRMSE.Checked each time, the final labels and UseRMSE
        /// are correct either way.
        /// </summary>
        private void errorOptionChanged(object sender, EventArgs e)
        {
            lblRMSEDeflectionBasin.Text = "Deflection Basin " + RMSEOrErrorText + " (%)";
            lblRMSEModulus.Text = "Modulus " + RMSEOrErrorText + " (%)";

            optEitherDeflectionBasinORModulus.Text =
                "Either Deflection Basin " + RMSEOrErrorText + " or Modulus " + RMSEOrErrorText + " is less than or equal to threshold.";

            optOnlyDeflectionBasin.Text =
                "Only Deflection Basin " + RMSEOrErrorText + " is less than or equal to threshold.";

            optBothDeflectionBasinANDModulus.Text =
                "Both Deflection Basin " + RMSEOrErrorText + " and Modulus " + RMSEOrErrorText + " are less than or equal to threshold.";

            _myValues.UseRMSE = optUseRMSE.Checked;
        }

        /// <summary>
        /// Called by both the unchecked and the newly checked button, and only reads checked
        /// states, so call order does not matter. If no option is checked, RMSELimits keeps its
        /// previous value.
        /// </summary>
        private void optionChanged(object sender, EventArgs e) {
            if (optOnlyDeflectionBasin.Checked) {
                _myValues.RMSELimits = IHaveLayerSetProperties.BackCalcLimits.Basin;
            }
            if (optEitherDeflectionBasinORModulus.Checked) {
                _myValues.RMSELimits = IHaveLayerSetProperties.BackCalcLimits.BasinOrModuli;
            }
            if (optBothDeflectionBasinANDModulus.Checked) {
                _myValues.RMSELimits = IHaveLayerSetProperties.BackCalcLimits.BasinAndModuli;
            }
        }

        /// <summary>
        /// With no parent values, the profile is reset first so its properties return defaults.
        /// Those defaults are copied into `_myValues` and shown. Otherwise the parent values are
        /// copied instead.
        /// </summary>
        private void cmdDefault_Click(object sender, EventArgs e) {
            if (_parentValues == null) {
                _UserProfile.ResetBackcalculationParameters();

                // A temporary that converts the profile's limits string to the enum before the
                // values are copied.
                BackcalculationParameters.backcalcParams myParams = new BackcalculationParameters.backcalcParams();

                myParams.maxIterations = _UserProfile.MaxIterations;
                myParams.RMSEDeflectionBasin = _UserProfile.RMSEBasin;
                myParams.RMSEModulusValue = _UserProfile.RMSEModulus;
                myParams.RMSELimits = BackcalculationParameters.StringToLimits(_UserProfile.RMSELimits);
                myParams.UseRMSE = _UserProfile.UseRMSE;
                

                _myValues.maxIterations = myParams.maxIterations;
                _myValues.RMSEDeflectionBasin = myParams.RMSEDeflectionBasin;
                _myValues.RMSEModulusValue = myParams.RMSEModulusValue;
                _myValues.RMSELimits = myParams.RMSELimits;
                _myValues.UseRMSE = myParams.UseRMSE;

                setControlValues(myParams);
            }
            else {

                // Copies field by field rather than swapping references, so the caller's
                // `_myValues` object remains the one holding results.
                _myValues.maxIterations = _parentValues.maxIterations;
                _myValues.RMSEDeflectionBasin = _parentValues.RMSEDeflectionBasin;
                _myValues.RMSEModulusValue = _parentValues.RMSEModulusValue;
                _myValues.RMSELimits = _parentValues.RMSELimits;
                _myValues.UseRMSE = _parentValues.UseRMSE;

                setControlValues(_parentValues);
            }
        }

        /// <summary>
        /// Values were already stored by the Validating handlers, so OK just signals the caller to
        /// read `_myValues`.
        /// </summary>
        private void cmdApply_Click(object sender, EventArgs e) {
            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        private void cmdCancel_Click(object sender, EventArgs e) {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        #region Validation

        /// <summary>
        /// Non-numeric or out-of-range input sets an error and leaves the stored value unchanged.
        /// For example, "150" shows the range message and disables Apply. e.Cancel is never set, so
        /// focus can still leave the box.
        /// </summary>
        private void txtMaxIterations_Validating(object sender, System.ComponentModel.CancelEventArgs e) {
            int result;
            if (int.TryParse(txtMaxIterations.Text, out result)) {
                if (result < maxIterationsMinimumValue || result > maxIterationsMaximumValue) {
                    errorProvider1.SetError(txtMaxIterations, string.Format("Max iterations must be between {0} and {1}", maxIterationsMinimumValue, maxIterationsMaximumValue));
                }
                else {
                    errorProvider1.SetError(txtMaxIterations, "");
                    _myValues.maxIterations = result;
                }
            }
            else {
                errorProvider1.SetError(txtMaxIterations, string.Format("Max iterations must be a number between {0} and {1}", maxIterationsMinimumValue, maxIterationsMaximumValue));
            }
            setApplyState();

        }

        /// <summary>
        /// Parsed as double, and the message wording follows the RMSE/error choice. For example,
        /// "0.5" is rejected as below 1, while "20" is accepted and stored.
        /// </summary>
        private void txtRMSEDeflectionBasin_Validating(object sender, System.ComponentModel.CancelEventArgs e) {
            double result;
            if (double.TryParse(txtRMSEDeflectionBasin.Text, out result)) {
                if (result < rmseDeflectionBasinMinimumValue || result > rmseDeflectionBasinMaximumValue) {
                    errorProvider1.SetError(txtRMSEDeflectionBasin, string.Format(RMSEOrErrorText +" deflection basin % must be between {0}% and {1}%", rmseDeflectionBasinMinimumValue, rmseDeflectionBasinMaximumValue));
                }
                else {
                    errorProvider1.SetError(txtRMSEDeflectionBasin, "");
                    _myValues.RMSEDeflectionBasin = result;
                }
            }
            else {
                errorProvider1.SetError(txtRMSEDeflectionBasin, string.Format(RMSEOrErrorText+" deflection basin % must be a number between {0}% and {1}%", rmseDeflectionBasinMinimumValue, rmseDeflectionBasinMaximumValue));
            }
            setApplyState();

        }

        /// <summary>
        /// Same rules as the deflection basin box, applied to the modulus threshold and stored in
        /// RMSEModulusValue.
        /// </summary>
        private void txtRMSEModulus_Validating(object sender, System.ComponentModel.CancelEventArgs e) {
            double result;
            if (double.TryParse(txtRMSEModulus.Text, out result)) {
                if (result < rmseModulusMinimumValue || result > rmseModulusMaximumValue) {
                    errorProvider1.SetError(txtRMSEModulus, string.Format(RMSEOrErrorText+" modulus % must be between {0}% and {1}%", rmseModulusMinimumValue, rmseModulusMaximumValue));
                }
                else {
                    errorProvider1.SetError(txtRMSEModulus, "");
                    _myValues.RMSEModulusValue = result;
                }
            }
            else {
                errorProvider1.SetError(txtRMSEModulus, string.Format(RMSEOrErrorText+" modulus % must be a number between {0}% and {1}%", rmseModulusMinimumValue, rmseModulusMaximumValue));
            }
            setApplyState();

        }

        /// <summary>
        /// Apply is enabled only when all three boxes have an empty error string, which the
        /// handlers set on valid input.
        /// </summary>
        private void setApplyState() {
            this.cmdApply.Enabled =
                errorProvider1.GetError(txtMaxIterations) == "" &&
                errorProvider1.GetError(txtRMSEModulus) == "" &&
                errorProvider1.GetError(txtRMSEDeflectionBasin) == "";
        }



        #endregion

        #region keyPressed

        /// <summary>
        /// Accepts only digits and control keys, so signs and decimals cannot be typed. Pasted text
        /// bypasses this check and is caught by Validating.
        /// </summary>
        private void RealOnlyTXTbox_KeyPress(object sender, KeyPressEventArgs e) {
            if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar)) {
                e.Handled = true;
            }
        }

        /// <summary>
        /// Supplies the word used in labels, option texts and validation messages.
        /// </summary>
        private string RMSEOrErrorText
        {
            get
            {
                if(optUseRMSE.Checked)
                {
                    return "RMSE";
                }
                else
                {
                    return "Error";
                }
            }
        }

        /// <summary>
        /// Accepts digits, control keys and '.', plus the one-point check below. For example, after
        /// "3.5" another '.' is refused, even when the selected text contains the existing point.
        /// </summary>
        private void NumericDoubleTXTbox_KeyPress(object sender, KeyPressEventArgs e) {

            if (sender == null || e == null) return;

            //Only allow Numbers and decimal places
            if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar) && e.KeyChar != '.') {
                e.Handled = true;
                return;

            }

            if (!(sender is TextBox)) return;

            TextBox _textBox = (sender) as TextBox;

            // only allow one decimal point
            if (e.KeyChar == '.' && _textBox.Text != null &&_textBox.Text.IndexOf('.') > -1) {
                e.Handled = true;
            }
        }

        #endregion

        #endregion

    }
}
