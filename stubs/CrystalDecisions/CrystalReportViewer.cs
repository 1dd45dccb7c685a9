// Stands in for Crystal Reports' WinForms viewer (CrystalDecisions.Windows.Forms.CrystalReportViewer): shows the
// report's texts above its data rows in a plain grid, with a Print button that prints through WinForms printing.
using CrystalDecisions.CrystalReports.Engine;
using System.Windows.Forms;

namespace CrystalDecisions.Windows.Forms
{
    /// <summary>
    /// Lists a ReportDocument's texts above its DataTable rows whenever ReportSource is set; Print
    /// goes through a PrintDialog.
    /// </summary>
    public class CrystalReportViewer : UserControl
    {
        private readonly Label mTexts = new Label { Dock = DockStyle.Top, AutoSize = true };
        private readonly DataGridView mGrid = new DataGridView { Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false };
        private readonly ToolStrip mToolbar = new ToolStrip();
        private object mReportSource;

        public int ActiveViewIndex { get; set; }
        public bool DisplayGroupTree { get; set; }
        public bool ShowGroupTreeButton { get; set; }
        /// <summary>
        /// Stored only here, unlike Crystal Reports, which filters records by both formulas.
        /// </summary>
        public string SelectionFormula { get; set; } = "";
        public string ViewTimeSelectionFormula { get; set; } = "";

        public CrystalReportViewer()
        {
            mToolbar.Items.Add("Print", null, (s, e) => PrintReport());
            Controls.Add(mGrid);
            Controls.Add(mTexts);
            Controls.Add(mToolbar);
        }

        public object ReportSource
        {
            get => mReportSource;
            set
            {
                mReportSource = value;
                var report = value as ReportDocument;
                mTexts.Text = report == null ? "" : string.Join("\r\n", report.Texts);
                mGrid.DataSource = report?.DataTable;
            }
        }

        public void PrintReport()
        {
            if (!(mReportSource is ReportDocument report)) return;
            using (var dialog = new PrintDialog { UseEXDialog = true })
            {
                if (dialog.ShowDialog(this) == DialogResult.OK) report.Print(dialog.PrinterSettings);
            }
        }
    }
}
