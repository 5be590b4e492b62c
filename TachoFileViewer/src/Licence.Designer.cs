namespace TachoFileViewer
{
    internal partial class Licence
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support.
        /// </summary>
        private void InitializeComponent()
        {
            System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Licence));
            this.toolStrip = new System.Windows.Forms.ToolStrip();
            this.toolStripLabelSerialNumber = new System.Windows.Forms.ToolStripLabel();
            this.toolStripButtonUpgrade = new System.Windows.Forms.ToolStripButton();
            this.textBoxLicence = new System.Windows.Forms.TextBox();
            this.openFileDialog = new System.Windows.Forms.OpenFileDialog();
            this.listViewLicence = new System.Windows.Forms.ListView();
            this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
            toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.toolStrip.SuspendLayout();
            this.SuspendLayout();
            // 
            // toolStripSeparator1
            // 
            resources.ApplyResources(toolStripSeparator1, "toolStripSeparator1");
            toolStripSeparator1.Name = "toolStripSeparator1";
            // 
            // toolStrip
            // 
            resources.ApplyResources(this.toolStrip, "toolStrip");
            this.toolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.toolStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripLabelSerialNumber,
            toolStripSeparator1,
            this.toolStripButtonUpgrade});
            this.toolStrip.Name = "toolStrip";
            this.toolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
            // 
            // toolStripLabelSerialNumber
            // 
            resources.ApplyResources(this.toolStripLabelSerialNumber, "toolStripLabelSerialNumber");
            this.toolStripLabelSerialNumber.Name = "toolStripLabelSerialNumber";
            // 
            // toolStripButtonUpgrade
            // 
            resources.ApplyResources(this.toolStripButtonUpgrade, "toolStripButtonUpgrade");
            this.toolStripButtonUpgrade.Image = global::TachoFileViewer.Properties.Resources.certificate_up;
            this.toolStripButtonUpgrade.Name = "toolStripButtonUpgrade";
            this.toolStripButtonUpgrade.Click += new System.EventHandler(this.toolStripButtonUpgrade_Click);
            // 
            // textBoxLicence
            // 
            resources.ApplyResources(this.textBoxLicence, "textBoxLicence");
            this.textBoxLicence.Name = "textBoxLicence";
            // 
            // openFileDialog
            // 
            this.openFileDialog.DefaultExt = "txt";
            resources.ApplyResources(this.openFileDialog, "openFileDialog");
            // 
            // listViewLicence
            // 
            resources.ApplyResources(this.listViewLicence, "listViewLicence");
            this.listViewLicence.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader1,
            this.columnHeader2});
            this.listViewLicence.FullRowSelect = true;
            this.listViewLicence.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this.listViewLicence.HideSelection = false;
            this.listViewLicence.MultiSelect = false;
            this.listViewLicence.Name = "listViewLicence";
            this.listViewLicence.UseCompatibleStateImageBehavior = false;
            this.listViewLicence.View = System.Windows.Forms.View.Details;
            // 
            // columnHeader1
            // 
            resources.ApplyResources(this.columnHeader1, "columnHeader1");
            // 
            // columnHeader2
            // 
            resources.ApplyResources(this.columnHeader2, "columnHeader2");
            // 
            // Licence
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.listViewLicence);
            this.Controls.Add(this.textBoxLicence);
            this.Controls.Add(this.toolStrip);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Licence";
            this.toolStrip.ResumeLayout(false);
            this.toolStrip.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.ToolStripButton toolStripButtonUpgrade;
        private System.Windows.Forms.TextBox textBoxLicence;
        private System.Windows.Forms.OpenFileDialog openFileDialog;
        private System.Windows.Forms.ToolStripLabel toolStripLabelSerialNumber;
        private System.Windows.Forms.ToolStrip toolStrip;
        private System.Windows.Forms.ListView listViewLicence;
        private System.Windows.Forms.ColumnHeader columnHeader1;
        private System.Windows.Forms.ColumnHeader columnHeader2;
    }
}
