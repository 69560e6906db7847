namespace obvoVan {
    partial class BackcalculationParameters {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            this.tlpParams = new System.Windows.Forms.TableLayoutPanel();
            this.grpBackcalcThresholds = new System.Windows.Forms.GroupBox();
            this.txtMaxIterations = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.lblRMSEModulus = new System.Windows.Forms.Label();
            this.txtRMSEModulus = new System.Windows.Forms.TextBox();
            this.txtRMSEDeflectionBasin = new System.Windows.Forms.TextBox();
            this.lblRMSEDeflectionBasin = new System.Windows.Forms.Label();
            this.grpIterationTerminationOPTs = new System.Windows.Forms.GroupBox();
            this.label1 = new System.Windows.Forms.Label();
            this.optBothDeflectionBasinANDModulus = new System.Windows.Forms.RadioButton();
            this.optEitherDeflectionBasinORModulus = new System.Windows.Forms.RadioButton();
            this.optOnlyDeflectionBasin = new System.Windows.Forms.RadioButton();
            this.grpUseError = new System.Windows.Forms.GroupBox();
            this.lblErrorExplanation = new System.Windows.Forms.Label();
            this.optUseError = new System.Windows.Forms.RadioButton();
            this.optUseRMSE = new System.Windows.Forms.RadioButton();
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tpParameters = new System.Windows.Forms.TabPage();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.pdfViewer1 = new PdfiumViewer.PdfViewer();
            this.tableLayoutPanel3 = new System.Windows.Forms.TableLayoutPanel();
            this.tableLayoutPanel2 = new System.Windows.Forms.TableLayoutPanel();
            this.cmdDefault = new System.Windows.Forms.Button();
            this.cmdCancel = new System.Windows.Forms.Button();
            this.cmdApply = new System.Windows.Forms.Button();
            this.errorProvider1 = new System.Windows.Forms.ErrorProvider(this.components);
            this.tlpParams.SuspendLayout();
            this.grpBackcalcThresholds.SuspendLayout();
            this.grpIterationTerminationOPTs.SuspendLayout();
            this.grpUseError.SuspendLayout();
            this.tabControl1.SuspendLayout();
            this.tpParameters.SuspendLayout();
            this.tabPage2.SuspendLayout();
            this.tableLayoutPanel3.SuspendLayout();
            this.tableLayoutPanel2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).BeginInit();
            this.SuspendLayout();
            // 
            // tlpParams
            // 
            this.tlpParams.ColumnCount = 1;
            this.tlpParams.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpParams.Controls.Add(this.grpBackcalcThresholds, 0, 1);
            this.tlpParams.Controls.Add(this.grpIterationTerminationOPTs, 0, 2);
            this.tlpParams.Controls.Add(this.grpUseError, 0, 0);
            this.tlpParams.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpParams.Location = new System.Drawing.Point(3, 3);
            this.tlpParams.Name = "tlpParams";
            this.tlpParams.RowCount = 3;
            this.tlpParams.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpParams.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 44F));
            this.tlpParams.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 56F));
            this.tlpParams.Size = new System.Drawing.Size(600, 458);
            this.tlpParams.TabIndex = 0;
            // 
            // grpBackcalcThresholds
            // 
            this.grpBackcalcThresholds.Controls.Add(this.txtMaxIterations);
            this.grpBackcalcThresholds.Controls.Add(this.label3);
            this.grpBackcalcThresholds.Controls.Add(this.lblRMSEModulus);
            this.grpBackcalcThresholds.Controls.Add(this.txtRMSEModulus);
            this.grpBackcalcThresholds.Controls.Add(this.txtRMSEDeflectionBasin);
            this.grpBackcalcThresholds.Controls.Add(this.lblRMSEDeflectionBasin);
            this.grpBackcalcThresholds.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpBackcalcThresholds.Location = new System.Drawing.Point(3, 83);
            this.grpBackcalcThresholds.Name = "grpBackcalcThresholds";
            this.grpBackcalcThresholds.Size = new System.Drawing.Size(594, 160);
            this.grpBackcalcThresholds.TabIndex = 1;
            this.grpBackcalcThresholds.TabStop = false;
            this.grpBackcalcThresholds.Text = "Enter Backcalculation Thresholds";
            // 
            // txtMaxIterations
            // 
            this.txtMaxIterations.Location = new System.Drawing.Point(196, 20);
            this.txtMaxIterations.Name = "txtMaxIterations";
            this.txtMaxIterations.Size = new System.Drawing.Size(56, 20);
            this.txtMaxIterations.TabIndex = 6;
            this.txtMaxIterations.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.RealOnlyTXTbox_KeyPress);
            this.txtMaxIterations.Validating += new System.ComponentModel.CancelEventHandler(this.txtMaxIterations_Validating);
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(38, 22);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(149, 13);
            this.label3.TabIndex = 5;
            this.label3.Text = "Maximum Number of Iterations";
            // 
            // lblRMSEModulus
            // 
            this.lblRMSEModulus.AutoSize = true;
            this.lblRMSEModulus.Location = new System.Drawing.Point(90, 81);
            this.lblRMSEModulus.Name = "lblRMSEModulus";
            this.lblRMSEModulus.Size = new System.Drawing.Size(98, 13);
            this.lblRMSEModulus.TabIndex = 4;
            this.lblRMSEModulus.Text = "Modulus RMSE (%)";
            // 
            // txtRMSEModulus
            // 
            this.txtRMSEModulus.Location = new System.Drawing.Point(196, 80);
            this.txtRMSEModulus.Name = "txtRMSEModulus";
            this.txtRMSEModulus.Size = new System.Drawing.Size(56, 20);
            this.txtRMSEModulus.TabIndex = 2;
            this.txtRMSEModulus.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.NumericDoubleTXTbox_KeyPress);
            this.txtRMSEModulus.Validating += new System.ComponentModel.CancelEventHandler(this.txtRMSEModulus_Validating);
            // 
            // txtRMSEDeflectionBasin
            // 
            this.txtRMSEDeflectionBasin.Location = new System.Drawing.Point(196, 50);
            this.txtRMSEDeflectionBasin.Name = "txtRMSEDeflectionBasin";
            this.txtRMSEDeflectionBasin.Size = new System.Drawing.Size(56, 20);
            this.txtRMSEDeflectionBasin.TabIndex = 1;
            this.txtRMSEDeflectionBasin.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.NumericDoubleTXTbox_KeyPress);
            this.txtRMSEDeflectionBasin.Validating += new System.ComponentModel.CancelEventHandler(this.txtRMSEDeflectionBasin_Validating);
            // 
            // lblRMSEDeflectionBasin
            // 
            this.lblRMSEDeflectionBasin.AutoSize = true;
            this.lblRMSEDeflectionBasin.Location = new System.Drawing.Point(52, 52);
            this.lblRMSEDeflectionBasin.Name = "lblRMSEDeflectionBasin";
            this.lblRMSEDeflectionBasin.Size = new System.Drawing.Size(135, 13);
            this.lblRMSEDeflectionBasin.TabIndex = 0;
            this.lblRMSEDeflectionBasin.Text = "Deflection Basin RMSE (%)";
            // 
            // grpIterationTerminationOPTs
            // 
            this.grpIterationTerminationOPTs.Controls.Add(this.label1);
            this.grpIterationTerminationOPTs.Controls.Add(this.optBothDeflectionBasinANDModulus);
            this.grpIterationTerminationOPTs.Controls.Add(this.optEitherDeflectionBasinORModulus);
            this.grpIterationTerminationOPTs.Controls.Add(this.optOnlyDeflectionBasin);
            this.grpIterationTerminationOPTs.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpIterationTerminationOPTs.Location = new System.Drawing.Point(3, 249);
            this.grpIterationTerminationOPTs.Name = "grpIterationTerminationOPTs";
            this.grpIterationTerminationOPTs.Size = new System.Drawing.Size(594, 206);
            this.grpIterationTerminationOPTs.TabIndex = 2;
            this.grpIterationTerminationOPTs.TabStop = false;
            this.grpIterationTerminationOPTs.Text = "Backcalculation iterations will terminate when:";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(38, 117);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(420, 13);
            this.label1.TabIndex = 3;
            this.label1.Text = "NOTE: Backcalculation iterations are constrained by the Maximum Number of Iterations.";
            // 
            // optBothDeflectionBasinANDModulus
            // 
            this.optBothDeflectionBasinANDModulus.AutoSize = true;
            this.optBothDeflectionBasinANDModulus.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.optBothDeflectionBasinANDModulus.Location = new System.Drawing.Point(38, 77);
            this.optBothDeflectionBasinANDModulus.Name = "optBothDeflectionBasinANDModulus";
            this.optBothDeflectionBasinANDModulus.Size = new System.Drawing.Size(486, 19);
            this.optBothDeflectionBasinANDModulus.TabIndex = 2;
            this.optBothDeflectionBasinANDModulus.TabStop = true;
            this.optBothDeflectionBasinANDModulus.Text = "Both Deflection Basin RMSE and Modulus RMSE are less than or equal to threshold.";
            this.optBothDeflectionBasinANDModulus.UseVisualStyleBackColor = true;
            this.optBothDeflectionBasinANDModulus.CheckedChanged += new System.EventHandler(this.optionChanged);
            // 
            // optEitherDeflectionBasinORModulus
            // 
            this.optEitherDeflectionBasinORModulus.AutoSize = true;
            this.optEitherDeflectionBasinORModulus.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.optEitherDeflectionBasinORModulus.Location = new System.Drawing.Point(38, 27);
            this.optEitherDeflectionBasinORModulus.Name = "optEitherDeflectionBasinORModulus";
            this.optEitherDeflectionBasinORModulus.Size = new System.Drawing.Size(474, 19);
            this.optEitherDeflectionBasinORModulus.TabIndex = 1;
            this.optEitherDeflectionBasinORModulus.TabStop = true;
            this.optEitherDeflectionBasinORModulus.Text = "Either Deflection Basin RMSE or Modulus RMSE is less than or equal to threshold.";
            this.optEitherDeflectionBasinORModulus.UseVisualStyleBackColor = true;
            this.optEitherDeflectionBasinORModulus.CheckedChanged += new System.EventHandler(this.optionChanged);
            // 
            // optOnlyDeflectionBasin
            // 
            this.optOnlyDeflectionBasin.AutoSize = true;
            this.optOnlyDeflectionBasin.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.optOnlyDeflectionBasin.Location = new System.Drawing.Point(38, 52);
            this.optOnlyDeflectionBasin.Name = "optOnlyDeflectionBasin";
            this.optOnlyDeflectionBasin.Size = new System.Drawing.Size(362, 19);
            this.optOnlyDeflectionBasin.TabIndex = 0;
            this.optOnlyDeflectionBasin.TabStop = true;
            this.optOnlyDeflectionBasin.Text = "Only Deflection Basin RMSE is less than or equal to threshold.";
            this.optOnlyDeflectionBasin.UseVisualStyleBackColor = true;
            this.optOnlyDeflectionBasin.CheckedChanged += new System.EventHandler(this.optionChanged);
            // 
            // grpUseError
            // 
            this.grpUseError.Controls.Add(this.lblErrorExplanation);
            this.grpUseError.Controls.Add(this.optUseError);
            this.grpUseError.Controls.Add(this.optUseRMSE);
            this.grpUseError.Location = new System.Drawing.Point(2, 2);
            this.grpUseError.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            this.grpUseError.Name = "grpUseError";
            this.grpUseError.Padding = new System.Windows.Forms.Padding(2, 2, 2, 2);
            this.grpUseError.Size = new System.Drawing.Size(596, 76);
            this.grpUseError.TabIndex = 3;
            this.grpUseError.TabStop = false;
            this.grpUseError.Text = "Use Root Mean Square Error or Error";
            // 
            // lblErrorExplanation
            // 
            this.lblErrorExplanation.AutoSize = true;
            this.lblErrorExplanation.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.875F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblErrorExplanation.Location = new System.Drawing.Point(37, 50);
            this.lblErrorExplanation.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lblErrorExplanation.Name = "lblErrorExplanation";
            this.lblErrorExplanation.Size = new System.Drawing.Size(267, 13);
            this.lblErrorExplanation.TabIndex = 2;
            this.lblErrorExplanation.Text = "(RMSE only available in YULEA backcalculation mode)";
            // 
            // optUseError
            // 
            this.optUseError.AutoSize = true;
            this.optUseError.Location = new System.Drawing.Point(272, 24);
            this.optUseError.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            this.optUseError.Name = "optUseError";
            this.optUseError.Size = new System.Drawing.Size(136, 17);
            this.optUseError.TabIndex = 1;
            this.optUseError.TabStop = true;
            this.optUseError.Text = "Use Total Percent Error";
            this.optUseError.UseVisualStyleBackColor = true;
            // 
            // optUseRMSE
            // 
            this.optUseRMSE.AutoSize = true;
            this.optUseRMSE.Location = new System.Drawing.Point(37, 24);
            this.optUseRMSE.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            this.optUseRMSE.Name = "optUseRMSE";
            this.optUseRMSE.Size = new System.Drawing.Size(202, 17);
            this.optUseRMSE.TabIndex = 0;
            this.optUseRMSE.TabStop = true;
            this.optUseRMSE.Text = "Use Root Mean Square Error (RMSE)";
            this.optUseRMSE.UseVisualStyleBackColor = true;
            // 
            // tabControl1
            // 
            this.tabControl1.Controls.Add(this.tpParameters);
            this.tabControl1.Controls.Add(this.tabPage2);
            this.tabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabControl1.Location = new System.Drawing.Point(3, 3);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new System.Drawing.Size(614, 490);
            this.tabControl1.TabIndex = 1;
            // 
            // tpParameters
            // 
            this.tpParameters.Controls.Add(this.tlpParams);
            this.tpParameters.Location = new System.Drawing.Point(4, 22);
            this.tpParameters.Name = "tpParameters";
            this.tpParameters.Padding = new System.Windows.Forms.Padding(3, 3, 3, 3);
            this.tpParameters.Size = new System.Drawing.Size(606, 464);
            this.tpParameters.TabIndex = 0;
            this.tpParameters.Text = "Parameters";
            this.tpParameters.UseVisualStyleBackColor = true;
            // 
            // tabPage2
            // 
            this.tabPage2.Controls.Add(this.pdfViewer1);
            this.tabPage2.Location = new System.Drawing.Point(4, 22);
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.Padding = new System.Windows.Forms.Padding(3, 3, 3, 3);
            this.tabPage2.Size = new System.Drawing.Size(606, 464);
            this.tabPage2.TabIndex = 1;
            this.tabPage2.Text = "Formulas";
            this.tabPage2.UseVisualStyleBackColor = true;
            // 
            // pdfViewer1
            // 
            this.pdfViewer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pdfViewer1.Location = new System.Drawing.Point(3, 3);
            this.pdfViewer1.Margin = new System.Windows.Forms.Padding(6, 6, 6, 6);
            this.pdfViewer1.Name = "pdfViewer1";
            this.pdfViewer1.Size = new System.Drawing.Size(600, 458);
            this.pdfViewer1.TabIndex = 3;
            // 
            // tableLayoutPanel3
            // 
            this.tableLayoutPanel3.ColumnCount = 1;
            this.tableLayoutPanel3.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel3.Controls.Add(this.tableLayoutPanel2, 0, 1);
            this.tableLayoutPanel3.Controls.Add(this.tabControl1, 0, 0);
            this.tableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanel3.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanel3.Name = "tableLayoutPanel3";
            this.tableLayoutPanel3.RowCount = 2;
            this.tableLayoutPanel3.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel3.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F));
            this.tableLayoutPanel3.Size = new System.Drawing.Size(620, 528);
            this.tableLayoutPanel3.TabIndex = 2;
            // 
            // tableLayoutPanel2
            // 
            this.tableLayoutPanel2.ColumnCount = 4;
            this.tableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 137F));
            this.tableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100F));
            this.tableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100F));
            this.tableLayoutPanel2.Controls.Add(this.cmdDefault, 1, 0);
            this.tableLayoutPanel2.Controls.Add(this.cmdCancel, 3, 0);
            this.tableLayoutPanel2.Controls.Add(this.cmdApply, 2, 0);
            this.tableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanel2.Location = new System.Drawing.Point(0, 496);
            this.tableLayoutPanel2.Margin = new System.Windows.Forms.Padding(0);
            this.tableLayoutPanel2.Name = "tableLayoutPanel2";
            this.tableLayoutPanel2.RowCount = 1;
            this.tableLayoutPanel2.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel2.Size = new System.Drawing.Size(620, 32);
            this.tableLayoutPanel2.TabIndex = 0;
            // 
            // cmdDefault
            // 
            this.cmdDefault.Location = new System.Drawing.Point(286, 3);
            this.cmdDefault.Name = "cmdDefault";
            this.cmdDefault.Size = new System.Drawing.Size(131, 26);
            this.cmdDefault.TabIndex = 2;
            this.cmdDefault.Text = "Reset to default values";
            this.cmdDefault.UseVisualStyleBackColor = true;
            this.cmdDefault.Click += new System.EventHandler(this.cmdDefault_Click);
            // 
            // cmdCancel
            // 
            this.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.cmdCancel.Location = new System.Drawing.Point(523, 3);
            this.cmdCancel.Name = "cmdCancel";
            this.cmdCancel.Size = new System.Drawing.Size(94, 26);
            this.cmdCancel.TabIndex = 1;
            this.cmdCancel.Text = "&Cancel";
            this.cmdCancel.UseVisualStyleBackColor = true;
            this.cmdCancel.Click += new System.EventHandler(this.cmdCancel_Click);
            // 
            // cmdApply
            // 
            this.cmdApply.Location = new System.Drawing.Point(423, 3);
            this.cmdApply.Name = "cmdApply";
            this.cmdApply.Size = new System.Drawing.Size(94, 26);
            this.cmdApply.TabIndex = 0;
            this.cmdApply.Text = "&Apply";
            this.cmdApply.UseVisualStyleBackColor = true;
            this.cmdApply.Click += new System.EventHandler(this.cmdApply_Click);
            // 
            // errorProvider1
            // 
            this.errorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink;
            this.errorProvider1.ContainerControl = this;
            // 
            // BackcalculationParameters
            // 
            this.AcceptButton = this.cmdApply;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.cmdCancel;
            this.ClientSize = new System.Drawing.Size(620, 528);
            this.Controls.Add(this.tableLayoutPanel3);
            this.Name = "BackcalculationParameters";
            this.ShowIcon = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Backcalculation Parameters";
            this.tlpParams.ResumeLayout(false);
            this.grpBackcalcThresholds.ResumeLayout(false);
            this.grpBackcalcThresholds.PerformLayout();
            this.grpIterationTerminationOPTs.ResumeLayout(false);
            this.grpIterationTerminationOPTs.PerformLayout();
            this.grpUseError.ResumeLayout(false);
            this.grpUseError.PerformLayout();
            this.tabControl1.ResumeLayout(false);
            this.tpParameters.ResumeLayout(false);
            this.tabPage2.ResumeLayout(false);
            this.tableLayoutPanel3.ResumeLayout(false);
            this.tableLayoutPanel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel tlpParams;
        private System.Windows.Forms.GroupBox grpBackcalcThresholds;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label lblRMSEModulus;
        private System.Windows.Forms.TextBox txtRMSEModulus;
        private System.Windows.Forms.TextBox txtRMSEDeflectionBasin;
        private System.Windows.Forms.Label lblRMSEDeflectionBasin;
        private System.Windows.Forms.GroupBox grpIterationTerminationOPTs;
        private System.Windows.Forms.RadioButton optBothDeflectionBasinANDModulus;
        private System.Windows.Forms.RadioButton optEitherDeflectionBasinORModulus;
        private System.Windows.Forms.RadioButton optOnlyDeflectionBasin;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox txtMaxIterations;
        private System.Windows.Forms.TabControl tabControl1;
        private System.Windows.Forms.TabPage tpParameters;
        private System.Windows.Forms.TabPage tabPage2;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel3;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel2;
        private System.Windows.Forms.Button cmdCancel;
        private System.Windows.Forms.Button cmdDefault;
        private System.Windows.Forms.Button cmdApply;
        private System.Windows.Forms.ErrorProvider errorProvider1;
        private PdfiumViewer.PdfViewer pdfViewer1;
        private System.Windows.Forms.GroupBox grpUseError;
        private System.Windows.Forms.RadioButton optUseError;
        private System.Windows.Forms.RadioButton optUseRMSE;
        private System.Windows.Forms.Label lblErrorExplanation;
    }
}
