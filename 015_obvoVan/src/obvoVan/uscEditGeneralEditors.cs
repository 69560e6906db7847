/*
 * Provides three text-box bindings for numeric FDR fields: the Structural Condition Index, stored
 * in SCIOverlay, plus Cb and Cr. Each is enabled only when a record exists. Reading StringValue
 * formats the field, or gives "" when there is no record. Writing it parses the text with
 * AllowNull.DoubleValue and then calls NotifyInterestedParties so that bindings registered for
 * changes refresh. Cb and Cr also rewrite their own text on every change notification, so edits
 * made elsewhere show up in those boxes.
 */
using System;
using System.Windows.Forms;
using SMS04AddIn.UI;


namespace obvoVan
{
    /// <summary>
    /// Labelled "Structural Condition Index", but it reads and writes the record's SCIOverlay
    /// value.
    /// </summary>
    public class SCI<ControllerType, FormType> : TextBoxZeroTo100<ControllerType, FormType>
        where ControllerType : FormControllerBase, IControllerWithAnFDR
        where FormType : Form
    {
        internal SCI(ControllerType c, uscEditFDR baseControl, BindingBase parent)
            : base(c, baseControl.txtSCI, "Structural Condition Index", parent)
        {
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            this.ctl.Enabled = this.controller.FDR != null;
        }

        protected override string StringValue
        {
            get 
            {
                // With no record, ?. yields null and ?? turns it into an empty string.
                return this.controller.FDR?.SCIOverlay.ToString() ?? "";
            }
            set
            {
                this.controller.FDR.SCIOverlay = SMS04.ApplicationAddIns.AllowNull.DoubleValue(value);
                // Notifies only after the record is updated, so listeners read the new value.
                this.NotifyInterestedParties();
            }
        }
    }

    public class Cb<ControllerType, FormType> : TextBoxDouble<ControllerType, FormType>
        where ControllerType : FormControllerBase, IControllerWithAnFDR
        where FormType : Form
    {
        /// <summary>
        /// Passes 0.5 and 1 as the last two TextBoxDouble arguments; Cr differs only in passing
        /// 0.35 and 1 there.
        /// </summary>
        internal Cb(ControllerType c, uscEditFDR baseControl, BindingBase parent) : base(c, baseControl.txtCB, 
            "Cb", "EditFDR", true, parent, 0.5, 1)
        {
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            this.ctl.Enabled = this.controller.FDR != null;
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            base.OnNotificationOfChange(ItemChanged);
            // Runs after the base handling and reloads the text from the record, so a value
            // changed by another binding replaces what the box showed.
            ctl.Text = StringValue;
        }

        protected override string StringValue
        {
            get 
            {
                return this.controller.FDR?.Cb.ToString() ?? "";
            }
            set
            {
                this.controller.FDR.Cb = SMS04.ApplicationAddIns.AllowNull.DoubleValue(value);
                this.NotifyInterestedParties();
            }
        }
    }

    public class Cr<ControllerType, FormType> : TextBoxDouble<ControllerType, FormType>
        where ControllerType : FormControllerBase, IControllerWithAnFDR
        where FormType : Form
    {
        /// <summary>
        /// Otherwise identical to Cb, but reads and writes the record's Cr value.
        /// </summary>
        internal Cr(ControllerType c, uscEditFDR baseControl, BindingBase parent) : base(c, baseControl.txtCR, 
            "Cr", "EditFDR", true, parent, 0.35, 1)
        {
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            this.ctl.Enabled = this.controller.FDR != null;
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            base.OnNotificationOfChange(ItemChanged);
            ctl.Text = StringValue;
        }

        protected override string StringValue
        {
            get 
            {
                return this.controller.FDR?.Cr.ToString() ?? "";
            }
            set
            {
                this.controller.FDR.Cr = SMS04.ApplicationAddIns.AllowNull.DoubleValue(value);
                this.NotifyInterestedParties();
            }
        }
    }
}
