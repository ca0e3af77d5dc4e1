// Stand-in for the Crystal Reports WinForms viewer (CrystalDecisions.Windows.Forms): it cannot
// render a report, so it shows the report's file, its parameters and its logon (or data), as
// given to the stand-in ReportDocument.
using System.Data;
using System.Text;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;

namespace CrystalDecisions.Windows.Forms
{
    public class CrystalReportViewer : UserControl
    {
        private readonly TextBox txtReport = new TextBox();
        private object reportSource;

        public CrystalReportViewer()
        {
            txtReport.Multiline = true;
            txtReport.ReadOnly = true;
            txtReport.ScrollBars = ScrollBars.Both;
            txtReport.Dock = DockStyle.Fill;
            Controls.Add(txtReport);
        }

        public object ReportSource
        {
            get { return reportSource; }
            set { reportSource = value; txtReport.Text = Describe(value as ReportDocument); }
        }

        /// <summary>The text shown for a report document; a password shows only as given or not.</summary>
        private static string Describe(ReportDocument report)
        {
            if (report == null)
                return "";
            StringBuilder text = new StringBuilder();
            text.AppendLine("Report: " + report.FileName);
            text.AppendLine("Parameters:");
            foreach (var parameter in report.Parameters)
                text.AppendLine("  " + parameter.Key + " = " + parameter.Value);
            if (report.Data != null)
            {
                text.AppendLine("Data:");
                foreach (DataTable table in report.Data.Tables)
                    text.AppendLine("  " + table.TableName + ": " + table.Rows.Count + " rows");
            }
            else
                text.AppendLine("Logon: server " + report.LogonServer + ", database " + report.LogonDatabase + ", user " + report.LogonUser
                    + ", password " + (string.IsNullOrEmpty(report.LogonPassword) ? "none" : "given"));
            return text.ToString().Replace("\n", "\r\n").Replace("\r\r", "\r");
        }
    }
}
