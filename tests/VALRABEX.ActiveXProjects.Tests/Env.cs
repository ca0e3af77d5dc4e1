/*
 * Builds the shared run setting once and supplies the form helpers and fake host used by every
 * test. The static constructor of TestEnv copies the ODBC ini files into a per-process temp
 * folder, points unixODBC and Mono's event log there through environment variables, and runs the
 * example SQL script against a new database file; Conn is usable only after that. UI shows a
 * control on a form, pumps messages until a condition holds, closes dialogs by type name from a
 * timer, walks control trees, clicks, and swaps a control's private pipe proxy for a FakeHost,
 * which records every callback in a list.
 */
using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using VALRABEX.Globals;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace VALRABEX.ActiveXProjects.Tests
{
    /// <summary>
    /// One run's setting: a copy of the stand-in ODBC driver registry, Mono's event log in a temp
    /// folder, and the example company database loaded into a fresh SQLite file.
    /// </summary>
    public static class TestEnv
    {
        public static readonly string Example = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "example");
        /// <summary>
        /// The process id in the folder name keeps two runs on one machine from writing into the
        /// same files.
        /// </summary>
        public static readonly string Temp = Path.Combine(Path.GetTempPath(), "valrabex-ax-tests-" + Process.GetCurrentProcess().Id);
        public static readonly string Conn;

        static TestEnv()
        {
            Directory.CreateDirectory(Path.Combine(Temp, "odbc"));
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "odbc", "odbcinst.ini"), Path.Combine(Temp, "odbc", "odbcinst.ini"), true);
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "odbc", "odbc.ini"), Path.Combine(Temp, "odbc", "odbc.ini"), true);
            // Setting these variables before the first ODBC connection makes the driver manager
            // and Mono's event log use the copied files and the temp folder.
            Environment.SetEnvironmentVariable("ODBCSYSINI", Path.Combine(Temp, "odbc"));
            Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" + Path.Combine(Temp, "eventlog"));
            Conn = "Driver={B1CRHPROXY};DATABASE=" + Path.Combine(Temp, "company.db");
            // {dir} in the script is replaced with the example folder so file paths inside the SQL
            // resolve; statements are split on ";\n", and empty or blank pieces are skipped.
            string script = File.ReadAllText(Path.Combine(Example, "company.sql")).Replace("{dir}", Example);
            using (OdbcConnection cn = new OdbcConnection(Conn))
            {
                cn.Open();
                foreach (string statement in script.Split(new[] { ";\n" }, StringSplitOptions.RemoveEmptyEntries).Where(s => s.Trim() != ""))
                    new OdbcCommand(statement, cn).ExecuteNonQuery();
            }
        }
    }

    public static class UI
    {
        /// <summary>Shows the control on a form, as its container would.</summary>
        public static Form Show(Control control, int width = 1000)
        {
            Form form = new Form { Width = width, Height = 700 };
            control.Dock = DockStyle.Fill;
            form.Controls.Add(control);
            form.Show();
            // One DoEvents turn lets the form create its handles and lay out before the caller
            // uses it.
            Application.DoEvents();
            return form;
        }

        /// <summary>
        /// Checks the condition between 10-millisecond sleeps while processing messages, for at
        /// most ms milliseconds; the final check is returned, so a condition that turns true at the
        /// timeout still passes.
        /// </summary>
        public static bool Pump(Func<bool> until, int ms = 10000)
        {
            Stopwatch watch = Stopwatch.StartNew();
            while (!until() && watch.ElapsedMilliseconds < ms)
            {
                Application.DoEvents();
                Thread.Sleep(10);
            }
            return until();
        }

        /// <summary>Runs action on each shown form of the given type name while the thread pumps.</summary>
        public static System.Windows.Forms.Timer OnForm(string typeName, Action<Form> action)
        {
            // A WinForms timer ticks on the thread that created it and only while that thread
            // pumps messages, so a modal dialog's own loop keeps it running; disposing it stops
            // it.
            System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 200 };
            timer.Tick += (s, e) =>
            {
                // The list is a snapshot because the action may close forms and change OpenForms
                // during the loop; type names match by substring, and hidden forms are skipped.
                foreach (Form form in Application.OpenForms.Cast<Form>().ToList())
                    if (form.GetType().Name.Contains(typeName) && form.Visible)
                        action(form);
            };
            timer.Start();
            return timer;
        }

        /// <summary>
        /// Yields every descendant depth-first, each parent before its children.
        /// </summary>
        public static IEnumerable<Control> All(Control parent)
        {
            foreach (Control child in parent.Controls)
            {
                yield return child;
                foreach (Control grandChild in All(child))
                    yield return grandChild;
            }
        }

        /// <summary>A click on the control, as the user's.</summary>
        public static void Click(Control control)
        {
            // OnClick is protected, so it is called through reflection; it raises Click without
            // any mouse input.
            typeof(Control).GetMethod("OnClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(control, new object[] { EventArgs.Empty });
        }

        /// <summary>
        /// Mono has no duplex named pipes: the host's service takes the place of the control's
        /// pipe proxy, as Form1 does.
        /// </summary>
        public static void Connect(Control control, object service)
        {
            // GetField returns null if the control's type has no pipeProxy field, and then
            // SetValue throws.
            control.GetType().GetField("pipeProxy", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(control, service);
        }
    }

    /// <summary>The host's side of the pipe controls' contracts: records what the controls send.</summary>
    public class FakeHost : IAXTreeViewService, IAXFlowService, IAXDragDropService, IAXColorPickerService
    {
        /// <summary>
        /// Each list keeps the controls' calls in arrival order; the SetCallBack methods do
        /// nothing.
        /// </summary>
        public readonly List<string> Filters = new List<string>();
        public readonly List<int> Counts = new List<int>();
        public readonly List<string> Clicks = new List<string>();
        public readonly List<List<dtoMoodBoard>> MoodImages = new List<List<dtoMoodBoard>>();
        public readonly List<string> Colors = new List<string>();

        public void SetCallBack() { }
        public void SelectedNode(string prmNode) { Filters.Add(prmNode); }
        public void SetCallBackFlow() { }
        public void GetModelsCount(int pPageCount) { Counts.Add(pPageCount); }
        public void ClickedObject(string prmNode, enLinkArrowObjects laObject) { Clicks.Add(prmNode + " " + laObject); }
        public void SetCallBackDD() { }
        public void SelectedDDImages(List<dtoMoodBoard> lstImages) { MoodImages.Add(lstImages); }
        public void SetCallBackColorPicker() { }
        public void ClickedObject(int a, int r, int g, int b) { Colors.Add(a + "," + r + "," + g + "," + b); }
    }
}
