using System.Windows.Forms;

namespace EldeTia
{
    partial class Form1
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
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form1));
            this.btnStartCopy = new System.Windows.Forms.Button();
            this.lvwUSBDrives = new System.Windows.Forms.ListView();
            this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader3 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader4 = new System.Windows.Forms.ColumnHeader();
            this.label2 = new System.Windows.Forms.Label();
            this.progressBar1 = new System.Windows.Forms.ProgressBar();
            this.label3 = new System.Windows.Forms.Label();
            this.lvwSourceFiles = new System.Windows.Forms.ListView();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.fileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.exitToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.wipeUSBDrivesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.formatUSBDrivesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.helpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.aboutToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.lblFilesInfo = new System.Windows.Forms.Label();
            this.lblDrivesInfo = new System.Windows.Forms.Label();
            this.timerRefresh = new System.Windows.Forms.Timer(this.components);
            this.lblFileInUse = new System.Windows.Forms.Label();
            this.lblFAT32Warning = new System.Windows.Forms.Label();
            this.lblStatus = new System.Windows.Forms.Label();
            this.lblPercent = new System.Windows.Forms.Label();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.ejectDrivesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.menuStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // btnStartCopy
            // 
            this.btnStartCopy.Location = new System.Drawing.Point(284, 317);
            this.btnStartCopy.Name = "btnStartCopy";
            this.btnStartCopy.Size = new System.Drawing.Size(107, 30);
            this.btnStartCopy.TabIndex = 0;
            this.btnStartCopy.Text = "Start Copy";
            this.btnStartCopy.UseVisualStyleBackColor = true;
            this.btnStartCopy.Click += new System.EventHandler(this.btnStartCopy_Click);
            // 
            // lvwUSBDrives
            // 
            this.lvwUSBDrives.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader1,
            this.columnHeader2,
            this.columnHeader3,
            this.columnHeader4});
            this.lvwUSBDrives.FullRowSelect = true;
            this.lvwUSBDrives.Location = new System.Drawing.Point(357, 45);
            this.lvwUSBDrives.Name = "lvwUSBDrives";
            this.lvwUSBDrives.Size = new System.Drawing.Size(310, 220);
            this.lvwUSBDrives.TabIndex = 1;
            this.lvwUSBDrives.UseCompatibleStateImageBehavior = false;
            this.lvwUSBDrives.View = System.Windows.Forms.View.Details;
            // 
            // columnHeader1
            // 
            this.columnHeader1.Text = "Drive";
            this.columnHeader1.Width = 38;
            // 
            // columnHeader2
            // 
            this.columnHeader2.Text = "Format";
            this.columnHeader2.Width = 45;
            // 
            // columnHeader3
            // 
            this.columnHeader3.Text = "Free Space";
            this.columnHeader3.Width = 120;
            // 
            // columnHeader4
            // 
            this.columnHeader4.Text = "Label";
            this.columnHeader4.Width = 90;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label2.Location = new System.Drawing.Point(354, 29);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(118, 13);
            this.label2.TabIndex = 4;
            this.label2.Text = "Destination USB Drives";
            // 
            // progressBar1
            // 
            this.progressBar1.Location = new System.Drawing.Point(12, 288);
            this.progressBar1.Name = "progressBar1";
            this.progressBar1.Size = new System.Drawing.Size(655, 23);
            this.progressBar1.TabIndex = 5;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label3.Location = new System.Drawing.Point(9, 29);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(90, 13);
            this.label3.TabIndex = 7;
            this.label3.Text = "Files to be copied";
            // 
            // lvwSourceFiles
            // 
            this.lvwSourceFiles.Font = new System.Drawing.Font("Ebrima", 8.25F);
            this.lvwSourceFiles.Location = new System.Drawing.Point(12, 45);
            this.lvwSourceFiles.Name = "lvwSourceFiles";
            this.lvwSourceFiles.Size = new System.Drawing.Size(310, 220);
            this.lvwSourceFiles.TabIndex = 6;
            this.lvwSourceFiles.UseCompatibleStateImageBehavior = false;
            this.lvwSourceFiles.View = System.Windows.Forms.View.SmallIcon;
            // 
            // pictureBox1
            // 
            this.pictureBox1.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox1.Image")));
            this.pictureBox1.Location = new System.Drawing.Point(325, 147);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(29, 33);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBox1.TabIndex = 8;
            this.pictureBox1.TabStop = false;
            // 
            // menuStrip1
            // 
            this.menuStrip1.BackColor = System.Drawing.Color.LightGray;
            this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.fileToolStripMenuItem,
            this.toolsToolStripMenuItem,
            this.helpToolStripMenuItem});
            this.menuStrip1.Location = new System.Drawing.Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.Size = new System.Drawing.Size(679, 24);
            this.menuStrip1.TabIndex = 9;
            this.menuStrip1.Text = "menuStrip1";
            // 
            // fileToolStripMenuItem
            // 
            this.fileToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.exitToolStripMenuItem});
            this.fileToolStripMenuItem.Name = "fileToolStripMenuItem";
            this.fileToolStripMenuItem.Size = new System.Drawing.Size(37, 20);
            this.fileToolStripMenuItem.Text = "File";
            // 
            // exitToolStripMenuItem
            // 
            this.exitToolStripMenuItem.Name = "exitToolStripMenuItem";
            this.exitToolStripMenuItem.Size = new System.Drawing.Size(92, 22);
            this.exitToolStripMenuItem.Text = "Exit";
            this.exitToolStripMenuItem.Click += new System.EventHandler(this.exitToolStripMenuItem_Click);
            // 
            // toolsToolStripMenuItem
            // 
            this.toolsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.wipeUSBDrivesToolStripMenuItem,
            this.formatUSBDrivesToolStripMenuItem,
            this.toolStripSeparator1,
            this.ejectDrivesToolStripMenuItem});
            this.toolsToolStripMenuItem.Name = "toolsToolStripMenuItem";
            this.toolsToolStripMenuItem.Size = new System.Drawing.Size(48, 20);
            this.toolsToolStripMenuItem.Text = "Tools";
            // 
            // wipeUSBDrivesToolStripMenuItem
            // 
            this.wipeUSBDrivesToolStripMenuItem.Name = "wipeUSBDrivesToolStripMenuItem";
            this.wipeUSBDrivesToolStripMenuItem.Size = new System.Drawing.Size(171, 22);
            this.wipeUSBDrivesToolStripMenuItem.Text = "Wipe USB Drives";
            this.wipeUSBDrivesToolStripMenuItem.Click += new System.EventHandler(this.wipeUSBDrivesToolStripMenuItem_Click);
            // 
            // formatUSBDrivesToolStripMenuItem
            // 
            this.formatUSBDrivesToolStripMenuItem.Name = "formatUSBDrivesToolStripMenuItem";
            this.formatUSBDrivesToolStripMenuItem.Size = new System.Drawing.Size(171, 22);
            this.formatUSBDrivesToolStripMenuItem.Text = "Format USB Drives";
            this.formatUSBDrivesToolStripMenuItem.Click += new System.EventHandler(this.formatUSBDrivesToolStripMenuItem_Click);
            // 
            // helpToolStripMenuItem
            // 
            this.helpToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.aboutToolStripMenuItem});
            this.helpToolStripMenuItem.Name = "helpToolStripMenuItem";
            this.helpToolStripMenuItem.Size = new System.Drawing.Size(44, 20);
            this.helpToolStripMenuItem.Text = "Help";
            // 
            // aboutToolStripMenuItem
            // 
            this.aboutToolStripMenuItem.Name = "aboutToolStripMenuItem";
            this.aboutToolStripMenuItem.Size = new System.Drawing.Size(107, 22);
            this.aboutToolStripMenuItem.Text = "About";
            this.aboutToolStripMenuItem.Click += new System.EventHandler(this.aboutToolStripMenuItem_Click);
            // 
            // lblFilesInfo
            // 
            this.lblFilesInfo.AutoSize = true;
            this.lblFilesInfo.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblFilesInfo.Location = new System.Drawing.Point(9, 268);
            this.lblFilesInfo.Name = "lblFilesInfo";
            this.lblFilesInfo.Size = new System.Drawing.Size(76, 13);
            this.lblFilesInfo.TabIndex = 10;
            this.lblFilesInfo.Text = "0 Files 0 GB";
            // 
            // lblDrivesInfo
            // 
            this.lblDrivesInfo.AutoSize = true;
            this.lblDrivesInfo.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblDrivesInfo.Location = new System.Drawing.Point(354, 268);
            this.lblDrivesInfo.Name = "lblDrivesInfo";
            this.lblDrivesInfo.Size = new System.Drawing.Size(54, 13);
            this.lblDrivesInfo.TabIndex = 11;
            this.lblDrivesInfo.Text = "0 Drives";
            // 
            // timerRefresh
            // 
            this.timerRefresh.Interval = 10000;
            this.timerRefresh.Tick += new System.EventHandler(this.timerRefresh_Tick);
            // 
            // lblFileInUse
            // 
            this.lblFileInUse.AutoSize = true;
            this.lblFileInUse.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblFileInUse.ForeColor = System.Drawing.Color.Red;
            this.lblFileInUse.Location = new System.Drawing.Point(254, 269);
            this.lblFileInUse.Name = "lblFileInUse";
            this.lblFileInUse.Size = new System.Drawing.Size(71, 13);
            this.lblFileInUse.TabIndex = 12;
            this.lblFileInUse.Text = "* file in use";
            this.lblFileInUse.Visible = false;
            // 
            // lblFAT32Warning
            // 
            this.lblFAT32Warning.AutoSize = true;
            this.lblFAT32Warning.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblFAT32Warning.ForeColor = System.Drawing.Color.Red;
            this.lblFAT32Warning.Location = new System.Drawing.Point(534, 269);
            this.lblFAT32Warning.Name = "lblFAT32Warning";
            this.lblFAT32Warning.Size = new System.Drawing.Size(135, 13);
            this.lblFAT32Warning.TabIndex = 13;
            this.lblFAT32Warning.Text = "* FAT32 will slow copy";
            this.lblFAT32Warning.Visible = false;
            // 
            // lblStatus
            // 
            this.lblStatus.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblStatus.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.lblStatus.Location = new System.Drawing.Point(410, 268);
            this.lblStatus.Name = "lblStatus";
            this.lblStatus.Size = new System.Drawing.Size(114, 16);
            this.lblStatus.TabIndex = 14;
            // 
            // lblPercent
            // 
            this.lblPercent.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold);
            this.lblPercent.Location = new System.Drawing.Point(526, 324);
            this.lblPercent.Name = "lblPercent";
            this.lblPercent.Size = new System.Drawing.Size(141, 13);
            this.lblPercent.TabIndex = 15;
            this.lblPercent.Text = "0%";
            this.lblPercent.TextAlign = System.Drawing.ContentAlignment.TopRight;
            this.lblPercent.Visible = false;
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(168, 6);
            // 
            // ejectDrivesToolStripMenuItem
            // 
            this.ejectDrivesToolStripMenuItem.Name = "ejectDrivesToolStripMenuItem";
            this.ejectDrivesToolStripMenuItem.Size = new System.Drawing.Size(171, 22);
            this.ejectDrivesToolStripMenuItem.Text = "Eject Drives";
            this.ejectDrivesToolStripMenuItem.Click += new System.EventHandler(this.ejectDrivesToolStripMenuItem_Click);
            // 
            // Form1
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(679, 352);
            this.Controls.Add(this.lblPercent);
            this.Controls.Add(this.lblStatus);
            this.Controls.Add(this.lblFAT32Warning);
            this.Controls.Add(this.lblFileInUse);
            this.Controls.Add(this.lvwUSBDrives);
            this.Controls.Add(this.lblDrivesInfo);
            this.Controls.Add(this.lblFilesInfo);
            this.Controls.Add(this.pictureBox1);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.lvwSourceFiles);
            this.Controls.Add(this.progressBar1);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.btnStartCopy);
            this.Controls.Add(this.menuStrip1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MainMenuStrip = this.menuStrip1;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Form1";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "SYRITRA Drive Creator";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.Form1_FormClosing);
            this.Load += new System.EventHandler(this.Form1_Load);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button btnStartCopy;
        private System.Windows.Forms.ListView lvwUSBDrives;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.ProgressBar progressBar1;
        private System.Windows.Forms.ColumnHeader columnHeader1;
        private System.Windows.Forms.ColumnHeader columnHeader2;
        private System.Windows.Forms.ColumnHeader columnHeader3;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.ListView lvwSourceFiles;
        private System.Windows.Forms.PictureBox pictureBox1;
        private MenuStrip menuStrip1;
        private ToolStripMenuItem fileToolStripMenuItem;
        private ToolStripMenuItem exitToolStripMenuItem;
        private ToolStripMenuItem toolsToolStripMenuItem;
        private ToolStripMenuItem wipeUSBDrivesToolStripMenuItem;
        private Label lblFilesInfo;
        private Label lblDrivesInfo;
        private System.Windows.Forms.Timer timerRefresh;
        private Label lblFileInUse;
        private ToolStripMenuItem helpToolStripMenuItem;
        private ToolStripMenuItem aboutToolStripMenuItem;
        private Label lblFAT32Warning;
        private ColumnHeader columnHeader4;
        private ToolStripMenuItem formatUSBDrivesToolStripMenuItem;
        private Label lblStatus;
        private Label lblPercent;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripMenuItem ejectDrivesToolStripMenuItem;
    }
}
