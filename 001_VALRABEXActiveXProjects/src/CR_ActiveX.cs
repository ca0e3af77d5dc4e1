using System.Collections;
using System.Data;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.Windows.Forms;

namespace VALRABEX.ActiveXProjects
{
    /// <summary>
    /// The report viewer the add-on hosts as the ActiveX item of its print form: each
    /// CR_LoadReport loads the report file, gives it its logon (or its data) and its parameters, and
    /// shows it in the viewer. The logon of the overloads without user and password is an empty
    /// user, as for a trusted connection.
    /// </summary>
    [ProgId("VALRABEX.ActiveXProjects.ActiveX")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ComVisible(true)]
    public class CR_ActiveX : UserControl, ICR_ActiveX
    {
        private CrystalReportViewer crystalReportViewer1;

        public CR_ActiveX()
        {
            InitializeComponent();
        }

        public void CR_LoadReport(SortedList PRM_SortedList, string PRM_Report, string PRM_Server, string PRM_DB, string PRM_User, string PRM_Pass)
        {
            CR_LoadReport(PRM_SortedList, PRM_Report, PRM_Server, PRM_DB, PRM_User, PRM_Pass, false, null);
        }

        public void CR_LoadReport(SortedList PRM_SortedList, string PRM_Report, string PRM_Server, string PRM_DB, string PRM_User, string PRM_Pass, bool PRM_Hana)
        {
            CR_LoadReport(PRM_SortedList, PRM_Report, PRM_Server, PRM_DB, PRM_User, PRM_Pass, PRM_Hana, null);
        }

        /// <summary>
        /// On HANA the server is the ODBC data source name; the logon is given the same way.
        /// </summary>
        public void CR_LoadReport(SortedList PRM_SortedList, string PRM_Report, string PRM_Server, string PRM_DB, string PRM_User, string PRM_Pass, bool PRM_Hana, SortedList PRM_DiscreteList)
        {
            ReportDocument report = new ReportDocument();
            report.Load(PRM_Report);
            report.SetDatabaseLogon(PRM_User, PRM_Pass, PRM_Server, PRM_DB);
            SetParameters(report, PRM_SortedList);
            SetParameters(report, PRM_DiscreteList);
            crystalReportViewer1.ReportSource = report;
        }

        public void CR_LoadReport(SortedList PRM_SortedList, string PRM_Report, DataSet PRM_DsData)
        {
            ReportDocument report = new ReportDocument();
            report.Load(PRM_Report);
            report.SetDataSource(PRM_DsData);
            SetParameters(report, PRM_SortedList);
            crystalReportViewer1.ReportSource = report;
        }

        public void CR_LoadReport(SortedList PRM_SortedList, string PRM_Report, string PRM_Server, string PRM_DB)
        {
            CR_LoadReport(PRM_SortedList, PRM_Report, PRM_Server, PRM_DB, "", "", false, null);
        }

        /// <summary>
        /// Each key is a parameter name and its value the parameter's value; a null list sets none.
        /// </summary>
        private void SetParameters(ReportDocument report, SortedList parameters)
        {
            if (parameters == null)
                return;
            foreach (DictionaryEntry parameter in parameters)
            {
                report.SetParameterValue(parameter.Key.ToString(), parameter.Value);
            }
        }

        private void InitializeComponent()
        {
            this.crystalReportViewer1 = new CrystalReportViewer();
            this.SuspendLayout();
            // 
            // crystalReportViewer1
            // 
            this.crystalReportViewer1.Dock = DockStyle.Fill;
            this.crystalReportViewer1.Name = "crystalReportViewer1";
            // 
            // CR_ActiveX
            // 
            this.Controls.Add(this.crystalReportViewer1);
            this.Name = "CR_ActiveX";
            this.Size = new System.Drawing.Size(800, 600);
            this.ResumeLayout(false);
        }
    }
}
