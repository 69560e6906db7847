/*
 * Drives a form's layout button, which paints a drop-down arrow and, on any mouse click, shows a
 * menu to save or delete the splitter panel layout. Saving writes one colon-joined entry per panel
 * (name, width, height, visibility) into the application setting whose name equals the form's
 * SettingUID. Deleting clears that entry list. Both then persist through Settings.Default.Save.
 * Loading runs on every change notification and reapplies saved sizes.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Drawing;
using System.Windows.Forms;
using C1.Win.C1SplitContainer;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using obvoVan.Properties;

namespace obvoVan
{
    /// <summary>
    /// Encapsulates the 'Layout Button' control helper object.
    /// </summary>
    public class PanelLayoutHelper<ControllerType> : BindingHelperBase<ControllerType, Button, Form>
        where ControllerType : FormControllerBase
    {
        /// <summary>
        /// Menu item texts double as the switch keys in OnMenuItemClicked, so renaming one changes
        /// both.
        /// </summary>
        private const string _saveOption = "Save layout";
        private const string _deleteOption = "Delete saved layout";
        /// <summary>
        /// Panel names must not contain this character, or the parsed width, height and visibility
        /// fields shift.
        /// </summary>
        private const char _separator = ':';
        /// <summary>
        /// Supplies the button, the name-to-panel dictionary and the setting name used for storage.
        /// </summary>
        private readonly IHaveSplitterPanelLayout _form;
        private readonly ContextMenuStrip _menu;
        
        public PanelLayoutHelper(ControllerType Controller, IHaveSplitterPanelLayout Form, BindingBase Parent)
            : base(Controller, Form.LayoutMenuButton, "Right-click to save/delete form layout", "Form layout control", true, Parent)
        {
            _form = Form;
            _menu = new ContextMenuStrip();
            _menu.Items.Add(_saveOption);
            _menu.Items.Add(_deleteOption);
            _menu.ItemClicked += OnMenuItemClicked;

            ctl.MouseClick += OnButtonClick;
            ctl.Paint += OnPaint;
        }

        private void OnPaint(object sender, PaintEventArgs e)
        {
            try
            {
                if (ctl == null) return;

                // For a 100x30 button, the triangle corners are (85,11), (93,11) and (89,19): an
                // 8-pixel downward arrow near the right edge.
                int xStart = this.ctl.ClientRectangle.Width - 15;
                int yCenter = (this.ctl.ClientRectangle.Height / 2) - 4;

                Point[] corners =
                {
                    new Point(xStart, yCenter),
                    new Point(xStart + 8, yCenter),
                    new Point(xStart + 4, yCenter + 8)
                };
                e.Graphics.FillPolygon(System.Drawing.SystemBrushes.ControlDarkDark, corners);
            }
            catch (Exception ex)
            {
                // Painting errors are reported to the user instead of propagating out of the paint
                // event.
                controller.AddInController.SMS.LogErrorToUser("Failed to paint custom control.", controller.ErrorLoggingKey, ex);
            }
        }
        
        private void OnButtonClick(object sender, MouseEventArgs e)
        {
            // The menu opens at the click position, relative to the button.
            _menu.Show(ctl, new Point(e.X, e.Y));
        }

        private void OnMenuItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {            
            switch (e.ClickedItem.Text)
            {
                case _saveOption:
                    SaveLayout();
                    break;
                case _deleteOption:
                    DeleteLayout();
                    break;
                default:
                    break;
            }
        }

        private void SaveLayout()
        {
            PopulatePropertyValues();
            // For each panel, add the width/height/visibility to a collection
            System.Collections.Specialized.StringCollection sc = new System.Collections.Specialized.StringCollection();
            foreach (KeyValuePair<string, C1SplitterPanel> panel in _form.SplitterPanels)
            {
                // A panel "Main" 200 wide and 150 high that is shown yields "Main:200:150:True".
                sc.Add(string.Join(_separator.ToString(), panel.Key, panel.Value.Width, panel.Value.Height, panel.Value.Visible));
            }

            // Only the setting whose name equals SettingUID is replaced; if none matches, nothing
            // is stored, yet Save still runs.
            foreach (SettingsPropertyValue val in Settings.Default.PropertyValues)
            {
                if(val.Name == _form.SettingUID)
                {
                    val.PropertyValue = sc;
                }
            }
            Settings.Default.Save();
        }

        /// <summary>
        /// Without a matching setting, sc stays an empty collection and nothing changes.
        /// </summary>
        private void TryLoadLayout()
        {
            PopulatePropertyValues();
            System.Collections.Specialized.StringCollection sc = new System.Collections.Specialized.StringCollection();
            foreach (SettingsPropertyValue val in Settings.Default.PropertyValues)
            {
                if (val.Name == _form.SettingUID && val.PropertyValue != null && val.PropertyValue is System.Collections.Specialized.StringCollection)
                {
                    sc = val.PropertyValue as System.Collections.Specialized.StringCollection;
                }
            }

            // Apply the layout if we have a saved layout for this form
            if (sc != null)
            {
                foreach(string line in sc)
                {
                    string[] line_split = line.Split(_separator);
                    // Entries with fewer than four fields, or naming panels the form lacks, are
                    // skipped; malformed numbers or booleans make int.Parse or bool.Parse throw.
                    if(line_split.Length >= 4)
                    {
                        C1SplitterPanel panel;
                        if(_form.SplitterPanels.TryGetValue(line_split[0], out panel))
                        {
                            panel.Width = int.Parse(line_split[1]);
                            panel.Height = int.Parse(line_split[2]);

                            // We must manually set invisible panels to hidden, C1SplitContainer dosen't do this automatically                            
                            if(!bool.Parse(line_split[3]) && panel.Collapsible)
                            {
                                // Panels are only ever hidden here, never made visible, and only
                                // when they are collapsible.
                                panel.Visible = false;
                            }
                        }
                    }
                }
            }
        }

        private void DeleteLayout()
        {
            PopulatePropertyValues();
            foreach (SettingsPropertyValue val in Settings.Default.PropertyValues)
            {
                if (val.Name == _form.SettingUID && val.PropertyValue != null && val.PropertyValue is System.Collections.Specialized.StringCollection)
                {
                    (val.PropertyValue as System.Collections.Specialized.StringCollection).Clear();
                }
            }
            Settings.Default.Save();
        }

        /// <summary>
        /// Runs before every read or write of Settings.Default.PropertyValues in this class.
        /// </summary>
        private void PopulatePropertyValues()
        {
            // Until we add a dummy or useful workaround setting, the setting list contains only invalid values (Exception: Expected a stream starting with SerializationHeaderRecord) 
            // So until we have such invalid values, it's safer to update the list.
            // However, this does not seem to work on the very first run on clean files
            Settings.Default.Test = "Test";
        }

        /// <summary>
        /// The button holds no bound data, so there is nothing to reset.
        /// </summary>
        protected override void ClearUIData()
        {
            // Nothing to do here
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            // When the form initially opens (and our SplitContainer would be resized) try to load a layout
            base.OnNotificationOfChange(ItemChanged);
            // Runs after the base handling on every notification, so a saved layout is reapplied
            // each time, overriding any manual resizing since.
            TryLoadLayout();
        }
    }
}
