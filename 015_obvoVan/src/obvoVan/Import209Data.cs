/*
 * Reads a data set from either a folder or a packed or zip file, shows how many rows it holds, and
 * then imports it through the add-in. The Browse dialog depends on the folder or zip choice. The
 * chosen path goes into the file name box, which enables the read button. Reading fills the
 * form-level DataSet, shows row counts per table and a default base name, and enables import.
 * Import hands that same DataSet and base name to the add-in and closes the form only on success;
 * the last browsed folder is kept in user settings between sessions.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using pc07.DS;
using System.Data;
using System.IO;

namespace obvoVan
{
    public class Import209Data : Form
    {
        /// <summary>
        /// Loaded in OnLoad and used by both the read and the import step; the read handler casts
        /// it to pcAddInBase, and that cast runs inside the handler's try block.
        /// </summary>
        private pcAddIn AddIn;
        /// <summary>
        /// Holds the result of the last read; import sends whatever this holds, and the import
        /// button stays disabled until a read returns at least one table.
        /// </summary>
        private DataSet ds;

        public Import209Data()
        {
            InitializeComponent();
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);

            // Enabled again only by cmdReadData_Click after a read returns a non-empty DataSet.
            cmdImport209Data.Enabled = false; // no files ready to import
            // Folder mode is the default, so Browse opens the folder picker and ReadData gets true
            // unless the zip option is picked.
            optImportFolder.Checked = true; // Choose a directory
            // The test-data shortcut buttons are hidden; their handlers only fill the path box.
            cmdVicksburg.Visible = false;
            cmdRobertGray.Visible = false;
            // Passed by ref so the helper can assign the field that the read and import handlers
            // depend on.
            AddInSource.LoadAddIn(ref AddIn, false);
        }

        private void cmdBrowse_Click(object sender, EventArgs e)
        {
            // The same radio choice also sets the folder flag passed to ReadData, so the dialog
            // and the read mode always agree.
            if (optImportFolder.Checked)
            {
                BrowseForFilefolder();
            }
            else
            {
                BrowseForZipFile();
            }
        }

        private void BrowseForZipFile()
        {
            // To resolve "has been blocked" errors https://www.codeproject.com/Articles/29481/Disable-Block-Policy-to-Access-File-of-UNC-Network
            // Do only once http://msdn.microsoft.com/en-us/library/vstudio/bhdsht45(v=vs.110).aspx
            if (Properties.Settings.Default.UpgradeRequired)
            {
                // Settings.Upgrade pulls user settings from a previous application version's
                // store; clearing the flag and saving keeps this from running again, so the
                // remembered browse folder carries over.
                Properties.Settings.Default.Upgrade();
                Properties.Settings.Default.UpgradeRequired = false;
                Properties.Settings.Default.Save();
            }

            // Initialize the OpenFileDialog 
            OpenFileDialog openFileDialog1 = new OpenFileDialog();

            // The start location is picked in order: the current text box value, then the
            // remembered folder, then the shared Documents folder.
            if (txtFileName.Text != "")
            // Use previous choice if it exists
            {
                openFileDialog1.InitialDirectory = txtFileName.Text;
            }
            else if (Properties.Settings.Default.ImportDataBrowseFolder != "")
            // Use default choice if exists
            {
                openFileDialog1.InitialDirectory = Properties.Settings.Default.ImportDataBrowseFolder;
            }
            else
            // Use generic default if no previous choice exists
            {
                openFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments);
            }

            // Two filter entries; the first one, packed files, is selected when the dialog opens.
            openFileDialog1.Filter = "PCASE 209 packed file (*.EMSZ)|*.EMSZ|PCASE 209 zip file (*.zip)|*.zip";
            openFileDialog1.RestoreDirectory = true; // Return to previous directory
            openFileDialog1.Multiselect = false; // ensure only one file selected

            // Show the Dialog.
            // If the user clicked OK in the dialog and FileName contains the name of the selected file, then do something 
            if (openFileDialog1.ShowDialog() == DialogResult.OK)
            {
                // Remember selection
                Properties.Settings.Default.ImportDataBrowseFolder = Path.GetDirectoryName(openFileDialog1.FileName);
                // Saves the file's folder rather than the file, so both browse modes share one
                // remembered folder setting.
                Properties.Settings.Default.Save();
                // Setting the text raises txtFileName_TextChanged, which enables the read button.
                txtFileName.Text = openFileDialog1.FileName;
            }      
        }

        private void BrowseForFilefolder()
        {
            // Set BrowseFolder properties
            FolderBrowserDialog BrowseFolder = new FolderBrowserDialog();
            // Only an existing folder can be picked; the user cannot create one here.
            BrowseFolder.ShowNewFolderButton = false;

            // To resolve "has been blocked" errors https://www.codeproject.com/Articles/29481/Disable-Block-Policy-to-Access-File-of-UNC-Network
            // Do only once http://msdn.microsoft.com/en-us/library/vstudio/bhdsht45(v=vs.110).aspx
            if (Properties.Settings.Default.UpgradeRequired)
            {
                // Same one-time settings upgrade as in BrowseForZipFile.
                Properties.Settings.Default.Upgrade();
                Properties.Settings.Default.UpgradeRequired = false;
                Properties.Settings.Default.Save();
            }

            // Load settings for last selection
            string pastChoice = Properties.Settings.Default.ImportDataBrowseFolder;

            // Use generic default if setting is not yet set.
            if (pastChoice == "")
            {
                // Unlike the file dialog, this falls back to the Desktop and does not start from
                // the text box value.
                pastChoice = Environment.GetFolderPath(Environment.SpecialFolder.Desktop);
            }
            BrowseFolder.SelectedPath = pastChoice;

            if (BrowseFolder.ShowDialog() == DialogResult.OK)
            {
                // Remember selection
                Properties.Settings.Default.ImportDataBrowseFolder = BrowseFolder.SelectedPath;
                Properties.Settings.Default.Save();
                // Raises txtFileName_TextChanged, enabling the read button.
                txtFileName.Text = BrowseFolder.SelectedPath;
            }
        }

        private void cmdReadData_Click(object sender, EventArgs e)
        {
            // The progress form is disposed when the using block exits, including when ReadData
            // throws and the catch below runs.
            using (var progressSMS4 = new SMS04AddIn.UI.ProgressForAsync(this, false))
            {
                try
                {
                    // The string is the message and 10 the progress value; the read itself sends
                    // no further updates.
                    progressSMS4.Report(new Tuple<string, int>("Reading data. This requires an external process and won't regularly report progress.", 10));
                    // The flag tells ReadData whether the path is a folder (true) or a packed or
                    // zip file (false).
                    ds =  ((pcAddInBase)AddIn).ReadData(txtFileName.Text, optImportFolder.Checked);

                    // A null result or a DataSet with no tables counts as failure, and the import
                    // button is not enabled.
                    if (ds != null && ds.Tables.Count > 0)
                    {
                        // Success 
                        txtStemName.Text = Path.GetFileNameWithoutExtension(txtFileName.Text);
                        // Showing the group reveals the summary and the editable base name, which
                        // was just filled from the path's last segment without its extension:
                        // C:\Data\site.EMSZ gives site, and the folder C:\Data\site also gives
                        // site.
                        grpPCASE209Data.Visible = true;

                        // Set summary text
                        txtReviewData.Text = "Shared Inventory:" + Environment.NewLine +
                                             "Networks: " + TableCount("pavement_Network", ds) +
                                             ", Branches: " + TableCount("pavement_Branch", ds) +
                                             ", Sections: " + TableCount("pavement_Section", ds) +
                                             ", Inspections: " + TableCount("pavement_Inspections", ds) +
                                             Environment.NewLine + Environment.NewLine +
                                             "PCASE 209 data:" + Environment.NewLine +
                                             "LEEP/APE Evaluations: " + TableCount("evaluation_Project", ds) +
                                             ", Designs: " + TableCount("Designs_Design", ds) +
                                             ", DCP: " + TableCount("dcp_Project", ds) + 
                                             ", NDT/FWD: " + TableCount("basin_NDTTest", ds);
                       
                        // Ready to import
                        cmdImport209Data.Enabled = true;
                    }
                    else
                    {
                        MessageBox.Show("Reading the file was not successful.");
                    }
                }
                catch (Exception ex)
                {
                    // Any exception from the cast or from ReadData ends up here, and its message
                    // is shown after the fixed text.
                    MessageBox.Show("Reading the file was not successful. " + ex.Message);
                }
            }
        }

        // Check if table exists
        private string TableCount(string tblName, DataSet ds)
        {
            // Returns the row count as text, or "0" when the table is absent, so the summary lists
            // every category even for partial data: a DataSet without dcp_Project shows "DCP: 0".
            if(ds.Tables.Contains(tblName))
            {
                return ds.Tables[tblName].Rows.Count.ToString();
            }
            return (0).ToString();
        }

        private void cmdCancel_Click(object sender, EventArgs e)
        {
            // Closes without importing anything.
            Close();
        }

        private void cmdImport209Data_Click(object sender, EventArgs e)
        {
            // Track Success
            bool importSuccess = false;

            // Here the progress form is passed to the add-in, so the import can report its own
            // steps.
            using (var progressSMS4 = new SMS04AddIn.UI.ProgressForAsync(this, false))
            {
                try
                {
                    // Perform import
                    AddIn.ImportP208209Data(ds, txtStemName.Text, progressSMS4);
                    
                    // Confirm to user
                    MessageBox.Show("The import was successful", "Import Complete", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    // Set only after the confirmation box, so the form closes once the user
                    // dismisses it.
                    importSuccess = true;
                }
                catch (Exception ex)
                {
                    // The text suggests a schema mismatch, but any exception's message is shown;
                    // the form stays open so the user can retry.
                    MessageBox.Show("There was an error with importing PCASE 2.09 data.  This could be because the PCASE 2.09 database needs a schema update.  Close PCASE 7, open the database in PCASE 2.09.08, then retry the import (" + ex.Message + ")", "Import Failed", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }

            // Exit
            if(importSuccess)
            {
                // Runs after the using block, so the progress form is already disposed when the
                // dialog closes.
                Close();
            }
        }

        // Enables or disables the read button if text is changed
        private void txtFileName_TextChanged(object sender, EventArgs e)
        {
            // Any non-empty text enables reading; the path itself is not checked until ReadData
            // runs.
            cmdReadData.Enabled = txtFileName.Text != "";
        }

        // Easy buttons for test data
        private void cmdVicksburg_Click(object sender, EventArgs e)
        {
            // Fills the path box with a fixed local folder; the button is reachable only if made
            // visible, since OnLoad hides it.
            txtFileName.Text = "C:\\SELLANO-ZENRITRA\\PCASE7\\Documentation\\DCP and Design data fromn Jordan for testing\\vicksburg";
        }

        private void cmdRobertGray_Click(object sender, EventArgs e)
        {
            // Same kind of fixed-path shortcut, also hidden by OnLoad.
            txtFileName.Text = "C:\\SELLANO-ZENRITRA\\PCASE7\\Documentation\\Morgan Paver Databases\\ROBERT GRAY 2014\\PAVER PCASE\\ROBERTGRAY2014";
        }

        /// <summary>
        /// Releases the designer component container, if one exists, before the base Form's
        /// cleanup.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private IContainer components;
        private Button cmdImport209Data;
        private ComboBox cboCustomizationName;
        private Label label2;
        private DateTimePicker dtpDate;
        private Label label1;
        private ComboBox comboBox18;
        private Label label12;
        private Label label4;
        private TextBox txtEvaluationName;
        private Label label5;
        private Button cmdBrowse;
        private TextBox txtLocation;
        private Label lblLocation;
        private TextBox txtComments;
        private Label lblComments;
        private TextBox txtFileName;
        private GroupBox grpDesignProperties;
        private GroupBox grpPCASE209Data;
        private Button cmdCancel;
        private RadioButton optImportFolder;
        private RadioButton optImportZip;
        private Button cmdReadData;
        private Label lblProjectBaseName;
        private TextBox txtStemName;
        private TableLayoutPanel tlpMain;
        private FlowLayoutPanel flpOptions;
        private FlowLayoutPanel flpBaseName;
        private TextBox txtReviewData;
        private FlowLayoutPanel flpButtons;
        private Button cmdRobertGray;
        private Button cmdVicksburg;

        /// <summary>
        /// The layout is a four-column, five-row table. It holds the source options, the path row
        /// with Browse, the read and test buttons, the review group that takes the remaining
        /// height, and the import and cancel buttons. The review and properties groups start
        /// hidden.
        /// </summary>
        private void InitializeComponent()
        {
            this.cmdImport209Data = new System.Windows.Forms.Button();
            this.cboCustomizationName = new System.Windows.Forms.ComboBox();
            this.label2 = new System.Windows.Forms.Label();
            this.dtpDate = new System.Windows.Forms.DateTimePicker();
            this.label1 = new System.Windows.Forms.Label();
            this.comboBox18 = new System.Windows.Forms.ComboBox();
            this.label12 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.txtEvaluationName = new System.Windows.Forms.TextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.cmdBrowse = new System.Windows.Forms.Button();
            this.txtLocation = new System.Windows.Forms.TextBox();
            this.lblLocation = new System.Windows.Forms.Label();
            this.txtComments = new System.Windows.Forms.TextBox();
            this.lblComments = new System.Windows.Forms.Label();
            this.txtFileName = new System.Windows.Forms.TextBox();
            this.grpDesignProperties = new System.Windows.Forms.GroupBox();
            this.grpPCASE209Data = new System.Windows.Forms.GroupBox();
            this.txtReviewData = new System.Windows.Forms.TextBox();
            this.flpBaseName = new System.Windows.Forms.FlowLayoutPanel();
            this.lblProjectBaseName = new System.Windows.Forms.Label();
            this.txtStemName = new System.Windows.Forms.TextBox();
            this.cmdCancel = new System.Windows.Forms.Button();
            this.optImportFolder = new System.Windows.Forms.RadioButton();
            this.optImportZip = new System.Windows.Forms.RadioButton();
            this.cmdReadData = new System.Windows.Forms.Button();
            this.tlpMain = new System.Windows.Forms.TableLayoutPanel();
            this.flpOptions = new System.Windows.Forms.FlowLayoutPanel();
            this.flpButtons = new System.Windows.Forms.FlowLayoutPanel();
            this.cmdRobertGray = new System.Windows.Forms.Button();
            this.cmdVicksburg = new System.Windows.Forms.Button();
            this.grpDesignProperties.SuspendLayout();
            this.grpPCASE209Data.SuspendLayout();
            this.flpBaseName.SuspendLayout();
            this.tlpMain.SuspendLayout();
            this.flpOptions.SuspendLayout();
            this.flpButtons.SuspendLayout();
            this.SuspendLayout();
            // 
            // cmdImport209Data
            // 
            this.cmdImport209Data.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdImport209Data.Location = new System.Drawing.Point(440, 378);
            this.cmdImport209Data.Name = "cmdImport209Data";
            this.cmdImport209Data.Size = new System.Drawing.Size(137, 26);
            this.cmdImport209Data.TabIndex = 21;
            this.cmdImport209Data.Text = "Import 209 Data";
            this.cmdImport209Data.UseVisualStyleBackColor = true;
            this.cmdImport209Data.Click += new System.EventHandler(this.cmdImport209Data_Click);
            // 
            // cboCustomizationName
            // 
            this.cboCustomizationName.FormattingEnabled = true;
            this.cboCustomizationName.Location = new System.Drawing.Point(137, 87);
            this.cboCustomizationName.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.cboCustomizationName.Name = "cboCustomizationName";
            this.cboCustomizationName.Size = new System.Drawing.Size(230, 21);
            this.cboCustomizationName.TabIndex = 15;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(4, 87);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(106, 13);
            this.label2.TabIndex = 14;
            this.label2.Text = "Customization Name:";
            // 
            // dtpDate
            // 
            this.dtpDate.Location = new System.Drawing.Point(137, 17);
            this.dtpDate.Name = "dtpDate";
            this.dtpDate.Size = new System.Drawing.Size(230, 20);
            this.dtpDate.TabIndex = 13;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(4, 20);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(85, 13);
            this.label1.TabIndex = 12;
            this.label1.Text = "Inspection Date:";
            // 
            // comboBox18
            // 
            this.comboBox18.FormattingEnabled = true;
            this.comboBox18.Items.AddRange(new object[] {
            "Airfield",
            "Road"});
            this.comboBox18.Location = new System.Drawing.Point(87, 13);
            this.comboBox18.Name = "comboBox18";
            this.comboBox18.Size = new System.Drawing.Size(344, 21);
            this.comboBox18.TabIndex = 9;
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Location = new System.Drawing.Point(3, 16);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(80, 13);
            this.label12.TabIndex = 8;
            this.label12.Text = "Pavement Use:";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(12, 45);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(91, 13);
            this.label4.TabIndex = 35;
            this.label4.Text = "Evaluation Name:";
            // 
            // txtEvaluationName
            // 
            this.txtEvaluationName.Location = new System.Drawing.Point(137, 40);
            this.txtEvaluationName.Margin = new System.Windows.Forms.Padding(2);
            this.txtEvaluationName.MaxLength = 50;
            this.txtEvaluationName.Name = "txtEvaluationName";
            this.txtEvaluationName.Size = new System.Drawing.Size(230, 20);
            this.txtEvaluationName.TabIndex = 36;
            // 
            // label5
            // 
            this.label5.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(7, 59);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(93, 13);
            this.label5.TabIndex = 39;
            this.label5.Text = "Import file or folder";
            // 
            // cmdBrowse
            // 
            this.cmdBrowse.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmdBrowse.Location = new System.Drawing.Point(583, 53);
            this.cmdBrowse.Name = "cmdBrowse";
            this.cmdBrowse.Size = new System.Drawing.Size(80, 26);
            this.cmdBrowse.TabIndex = 41;
            this.cmdBrowse.Text = "Browse";
            this.cmdBrowse.UseVisualStyleBackColor = true;
            this.cmdBrowse.Click += new System.EventHandler(this.cmdBrowse_Click);
            // 
            // txtLocation
            // 
            this.txtLocation.Location = new System.Drawing.Point(137, 63);
            this.txtLocation.Margin = new System.Windows.Forms.Padding(2);
            this.txtLocation.MaxLength = 50;
            this.txtLocation.Name = "txtLocation";
            this.txtLocation.Size = new System.Drawing.Size(230, 20);
            this.txtLocation.TabIndex = 45;
            // 
            // lblLocation
            // 
            this.lblLocation.AutoSize = true;
            this.lblLocation.Location = new System.Drawing.Point(12, 68);
            this.lblLocation.Name = "lblLocation";
            this.lblLocation.Size = new System.Drawing.Size(51, 13);
            this.lblLocation.TabIndex = 44;
            this.lblLocation.Text = "Location:";
            // 
            // txtComments
            // 
            this.txtComments.Location = new System.Drawing.Point(137, 108);
            this.txtComments.Margin = new System.Windows.Forms.Padding(2);
            this.txtComments.MaxLength = 50;
            this.txtComments.Name = "txtComments";
            this.txtComments.Size = new System.Drawing.Size(230, 20);
            this.txtComments.TabIndex = 47;
            // 
            // lblComments
            // 
            this.lblComments.AutoSize = true;
            this.lblComments.Location = new System.Drawing.Point(51, 110);
            this.lblComments.Name = "lblComments";
            this.lblComments.Size = new System.Drawing.Size(59, 13);
            this.lblComments.TabIndex = 46;
            this.lblComments.Text = "Comments:";
            // 
            // txtFileName
            // 
            this.txtFileName.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.tlpMain.SetColumnSpan(this.txtFileName, 2);
            this.txtFileName.Location = new System.Drawing.Point(105, 56);
            this.txtFileName.Margin = new System.Windows.Forms.Padding(2);
            this.txtFileName.Name = "txtFileName";
            this.txtFileName.Size = new System.Drawing.Size(473, 20);
            this.txtFileName.TabIndex = 48;
            this.txtFileName.TextChanged += new System.EventHandler(this.txtFileName_TextChanged);
            // 
            // grpDesignProperties
            // 
            this.grpDesignProperties.Controls.Add(this.txtLocation);
            this.grpDesignProperties.Controls.Add(this.label1);
            this.grpDesignProperties.Controls.Add(this.txtComments);
            this.grpDesignProperties.Controls.Add(this.dtpDate);
            this.grpDesignProperties.Controls.Add(this.lblComments);
            this.grpDesignProperties.Controls.Add(this.label2);
            this.grpDesignProperties.Controls.Add(this.cboCustomizationName);
            this.grpDesignProperties.Controls.Add(this.lblLocation);
            this.grpDesignProperties.Controls.Add(this.label4);
            this.grpDesignProperties.Controls.Add(this.txtEvaluationName);
            this.grpDesignProperties.Location = new System.Drawing.Point(2, 377);
            this.grpDesignProperties.Margin = new System.Windows.Forms.Padding(2);
            this.grpDesignProperties.Name = "grpDesignProperties";
            this.grpDesignProperties.Padding = new System.Windows.Forms.Padding(2);
            this.grpDesignProperties.Size = new System.Drawing.Size(99, 28);
            this.grpDesignProperties.TabIndex = 49;
            this.grpDesignProperties.TabStop = false;
            this.grpDesignProperties.Text = "Design Project Properties";
            this.grpDesignProperties.Visible = false;
            // 
            // grpPCASE209Data
            // 
            this.tlpMain.SetColumnSpan(this.grpPCASE209Data, 4);
            this.grpPCASE209Data.Controls.Add(this.txtReviewData);
            this.grpPCASE209Data.Controls.Add(this.flpBaseName);
            this.grpPCASE209Data.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpPCASE209Data.Location = new System.Drawing.Point(2, 127);
            this.grpPCASE209Data.Margin = new System.Windows.Forms.Padding(2);
            this.grpPCASE209Data.Name = "grpPCASE209Data";
            this.grpPCASE209Data.Padding = new System.Windows.Forms.Padding(2);
            this.grpPCASE209Data.Size = new System.Drawing.Size(669, 246);
            this.grpPCASE209Data.TabIndex = 52;
            this.grpPCASE209Data.TabStop = false;
            this.grpPCASE209Data.Text = "Review contents";
            this.grpPCASE209Data.Visible = false;
            // 
            // txtReviewData
            // 
            this.txtReviewData.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtReviewData.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtReviewData.Location = new System.Drawing.Point(2, 15);
            this.txtReviewData.Multiline = true;
            this.txtReviewData.Name = "txtReviewData";
            this.txtReviewData.ReadOnly = true;
            this.txtReviewData.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtReviewData.Size = new System.Drawing.Size(665, 169);
            this.txtReviewData.TabIndex = 0;
            // 
            // flpBaseName
            // 
            this.flpBaseName.Controls.Add(this.lblProjectBaseName);
            this.flpBaseName.Controls.Add(this.txtStemName);
            this.flpBaseName.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.flpBaseName.Location = new System.Drawing.Point(2, 184);
            this.flpBaseName.Name = "flpBaseName";
            this.flpBaseName.Size = new System.Drawing.Size(665, 60);
            this.flpBaseName.TabIndex = 59;
            // 
            // lblProjectBaseName
            // 
            this.lblProjectBaseName.AutoSize = true;
            this.lblProjectBaseName.Location = new System.Drawing.Point(3, 0);
            this.lblProjectBaseName.Name = "lblProjectBaseName";
            this.lblProjectBaseName.Padding = new System.Windows.Forms.Padding(7);
            this.lblProjectBaseName.Size = new System.Drawing.Size(200, 27);
            this.lblProjectBaseName.TabIndex = 69;
            this.lblProjectBaseName.Text = "Base name (default Evaluation name):";
            // 
            // txtStemName
            // 
            this.txtStemName.Location = new System.Drawing.Point(211, 5);
            this.txtStemName.Margin = new System.Windows.Forms.Padding(5);
            this.txtStemName.MaxLength = 50;
            this.txtStemName.Name = "txtStemName";
            this.txtStemName.Size = new System.Drawing.Size(239, 20);
            this.txtStemName.TabIndex = 68;
            // 
            // cmdCancel
            // 
            this.cmdCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdCancel.Location = new System.Drawing.Point(590, 378);
            this.cmdCancel.Name = "cmdCancel";
            this.cmdCancel.Size = new System.Drawing.Size(80, 26);
            this.cmdCancel.TabIndex = 53;
            this.cmdCancel.Text = "Cancel";
            this.cmdCancel.UseVisualStyleBackColor = true;
            this.cmdCancel.Click += new System.EventHandler(this.cmdCancel_Click);
            // 
            // optImportFolder
            // 
            this.optImportFolder.AutoSize = true;
            this.optImportFolder.Location = new System.Drawing.Point(2, 2);
            this.optImportFolder.Margin = new System.Windows.Forms.Padding(2);
            this.optImportFolder.Name = "optImportFolder";
            this.optImportFolder.Padding = new System.Windows.Forms.Padding(10);
            this.optImportFolder.Size = new System.Drawing.Size(321, 37);
            this.optImportFolder.TabIndex = 54;
            this.optImportFolder.TabStop = true;
            this.optImportFolder.Text = "from PCASE data directory (EMS Program Files\\User Data)";
            this.optImportFolder.UseVisualStyleBackColor = true;
            // 
            // optImportZip
            // 
            this.optImportZip.AutoSize = true;
            this.optImportZip.Location = new System.Drawing.Point(327, 2);
            this.optImportZip.Margin = new System.Windows.Forms.Padding(2);
            this.optImportZip.Name = "optImportZip";
            this.optImportZip.Padding = new System.Windows.Forms.Padding(10);
            this.optImportZip.Size = new System.Drawing.Size(139, 37);
            this.optImportZip.TabIndex = 55;
            this.optImportZip.TabStop = true;
            this.optImportZip.Text = "from PCASE ZIP file";
            this.optImportZip.UseVisualStyleBackColor = true;
            // 
            // cmdReadData
            // 
            this.cmdReadData.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.tlpMain.SetColumnSpan(this.cmdReadData, 2);
            this.cmdReadData.Enabled = false;
            this.cmdReadData.Location = new System.Drawing.Point(470, 90);
            this.cmdReadData.Name = "cmdReadData";
            this.cmdReadData.Size = new System.Drawing.Size(200, 26);
            this.cmdReadData.TabIndex = 56;
            this.cmdReadData.Text = "Read file or folder";
            this.cmdReadData.UseVisualStyleBackColor = true;
            this.cmdReadData.Click += new System.EventHandler(this.cmdReadData_Click);
            // 
            // tlpMain
            // 
            this.tlpMain.ColumnCount = 4;
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 103F));
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 63.56108F));
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 36.43892F));
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 92F));
            this.tlpMain.Controls.Add(this.flpOptions, 0, 0);
            this.tlpMain.Controls.Add(this.cmdCancel, 3, 4);
            this.tlpMain.Controls.Add(this.cmdImport209Data, 2, 4);
            this.tlpMain.Controls.Add(this.grpDesignProperties, 0, 4);
            this.tlpMain.Controls.Add(this.cmdReadData, 2, 2);
            this.tlpMain.Controls.Add(this.label5, 0, 1);
            this.tlpMain.Controls.Add(this.cmdBrowse, 3, 1);
            this.tlpMain.Controls.Add(this.grpPCASE209Data, 0, 3);
            this.tlpMain.Controls.Add(this.txtFileName, 1, 1);
            this.tlpMain.Controls.Add(this.flpButtons, 0, 2);
            this.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpMain.Location = new System.Drawing.Point(0, 0);
            this.tlpMain.Name = "tlpMain";
            this.tlpMain.RowCount = 5;
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 43F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F));
            this.tlpMain.Size = new System.Drawing.Size(673, 407);
            this.tlpMain.TabIndex = 57;
            // 
            // flpOptions
            // 
            this.tlpMain.SetColumnSpan(this.flpOptions, 4);
            this.flpOptions.Controls.Add(this.optImportFolder);
            this.flpOptions.Controls.Add(this.optImportZip);
            this.flpOptions.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpOptions.Location = new System.Drawing.Point(3, 3);
            this.flpOptions.Name = "flpOptions";
            this.flpOptions.Size = new System.Drawing.Size(667, 44);
            this.flpOptions.TabIndex = 58;
            // 
            // flpButtons
            // 
            this.tlpMain.SetColumnSpan(this.flpButtons, 2);
            this.flpButtons.Controls.Add(this.cmdRobertGray);
            this.flpButtons.Controls.Add(this.cmdVicksburg);
            this.flpButtons.Location = new System.Drawing.Point(0, 82);
            this.flpButtons.Margin = new System.Windows.Forms.Padding(0);
            this.flpButtons.Name = "flpButtons";
            this.flpButtons.Size = new System.Drawing.Size(384, 43);
            this.flpButtons.TabIndex = 59;
            // 
            // cmdRobertGray
            // 
            this.cmdRobertGray.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmdRobertGray.Location = new System.Drawing.Point(3, 3);
            this.cmdRobertGray.Name = "cmdRobertGray";
            this.cmdRobertGray.Size = new System.Drawing.Size(80, 37);
            this.cmdRobertGray.TabIndex = 61;
            this.cmdRobertGray.Text = "Test Data for Robert Gray";
            this.cmdRobertGray.UseVisualStyleBackColor = true;
            this.cmdRobertGray.Click += new System.EventHandler(this.cmdRobertGray_Click);
            // 
            // cmdVicksburg
            // 
            this.cmdVicksburg.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmdVicksburg.Location = new System.Drawing.Point(89, 4);
            this.cmdVicksburg.Name = "cmdVicksburg";
            this.cmdVicksburg.Size = new System.Drawing.Size(80, 35);
            this.cmdVicksburg.TabIndex = 62;
            this.cmdVicksburg.Text = "Test data for Vicksburg";
            this.cmdVicksburg.UseVisualStyleBackColor = true;
            this.cmdVicksburg.Click += new System.EventHandler(this.cmdVicksburg_Click);
            // 
            // Import209Data
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(673, 407);
            this.Controls.Add(this.tlpMain);
            this.Name = "Import209Data";
            this.ShowIcon = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Import PCASE 2.09 database";
            this.grpDesignProperties.ResumeLayout(false);
            this.grpDesignProperties.PerformLayout();
            this.grpPCASE209Data.ResumeLayout(false);
            this.grpPCASE209Data.PerformLayout();
            this.flpBaseName.ResumeLayout(false);
            this.flpBaseName.PerformLayout();
            this.tlpMain.ResumeLayout(false);
            this.tlpMain.PerformLayout();
            this.flpOptions.ResumeLayout(false);
            this.flpOptions.PerformLayout();
            this.flpButtons.ResumeLayout(false);
            this.ResumeLayout(false);

        }
    

    }



}
