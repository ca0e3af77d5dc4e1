/*
 * Checks the shared helpers in VALRABEX.Globals: event log writing, ODBC driver and DSN lookup,
 * the observer list of Subject, and the file and folder dialogs. The dialog tests run each dialog
 * call on its own STA thread and close the dialog from a timer made on that thread, using
 * UI.OnForm from the test environment. Logs and files go under TestEnv.Temp, so they don't mix
 * with other runs.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using VALRABEX.Globals;
using Xunit;

namespace VALRABEX.ActiveXProjects.Tests
{
    public class GlobalsAndDialogTests
    {
        private readonly string temp = TestEnv.Temp;

        [Fact]
        public void LoggerWritesToMonosEventLog()
        {
            Logger.WriteEventLogEntry("  ctrlFlow - LoadModel => broken  ", EventLogEntryType.Error);

            // Reads every file in the log folder named Apparel and Footwear and searches them all
            // together.
            string log = string.Join("\n", Directory.GetFiles(Path.Combine(temp, "eventlog", "Apparel and Footwear")).Select(File.ReadAllText));
            Assert.Contains("Source: Apparel", log);
            Assert.Contains("InstanceID: 8", log);
            Assert.Contains("ctrlFlow - LoadModel => broken", log);
        }

        [Fact]
        public void OdbcManagerListsTheInstalledDrivers()
        {
            List<string> drivers = ODBCManager.GetInstalledDriver();

            // Empty names are dropped before comparing, so only the two named drivers must be
            // listed, in that order.
            Assert.Equal(new[] { "B1CRHPROXY", "B1CRHPROXY32" }, drivers.Where(d => d != ""));
        }

        [Fact]
        public void OdbcManagerFindsTheDsnItCreatedAndNoOther()
        {
            // CreateDSN is expected to return an empty string when it succeeds.
            Assert.Equal("", ODBCManager.CreateDSN("AXTESTS", "localhost", "Reports", "B1CRHPROXY", "SBODEMO"));

            Assert.True(ODBCManager.CheckForDSN("AXTESTS") > 0);
            Assert.Equal(0, ODBCManager.CheckForDSN("OTHER"));
        }

        /// <summary>
        /// Records its name on each Update, so the calls list shows which observers ran and in what
        /// order.
        /// </summary>
        private class Counter : Observer
        {
            public readonly List<string> Calls;
            public readonly string Name;
            public Counter(List<string> calls, string name) { Calls = calls; Name = name; }
            public void Update() { Calls.Add(Name); }
        }

        [Fact]
        public void SubjectUpdatesEachRegistrationInOrder()
        {
            List<string> calls = new List<string>();
            Subject subject = new Subject();
            Counter first = new Counter(calls, "first");
            subject.RegisterClient(first);
            subject.RegisterClient(new Counter(calls, "second"));
            // Registering first a second time is not merged: it is updated twice, at both of its
            // positions.
            subject.RegisterClient(first);

            subject.UpdateClient();

            Assert.Equal(new[] { "first", "second", "first" }, calls);
        }

        /// <summary>Runs the dialog call on its own thread, as the add-on does, and acts on the open dialog.</summary>
        private static void RunDialog(Action call, Action<Form> act)
        {
            // The dialog needs an STA thread; the closer timer is made on that same thread so it
            // ticks inside the dialog's modal loop.
            Thread thread = new Thread(() =>
            {
                using (UI.OnForm("DialogForm", act))
                    call();
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            // The test fails if the dialog has not closed within 30 seconds.
            Assert.True(thread.Join(30000));
        }

        private static void Accept(Form dialog, string fileName)
        {
            // Only a plain editable ComboBox, matched by exact type, takes the typed file name;
            // null skips typing, as the folder dialog does.
            if (fileName != null)
                dialog.Controls.OfType<ComboBox>().First(c => c.GetType() == typeof(ComboBox) && c.DropDownStyle == ComboBoxStyle.DropDown).Text = fileName;
            dialog.AcceptButton.PerformClick();
        }

        [Fact]
        public void FileDialogsOpenAndReturnTheChosenPath()
        {
            string folder = Path.Combine(temp, "dialogs");
            Directory.CreateDirectory(folder);
            File.WriteAllText(Path.Combine(folder, "in.txt"), "x");
            GetFileNameClass dialogs = new GetFileNameClass();

            dialogs.OpenFilter = "Text files (*.txt)|*.txt";
            dialogs.OpenInitialDirectory = folder;
            RunDialog(dialogs.OpenGetFileName, d => Accept(d, "in.txt"));
            Assert.Equal(Path.Combine(folder, "in.txt"), dialogs.OpenFileName);

            dialogs.SaveInitialDirectory = folder;
            RunDialog(dialogs.SaveGetFileName, d => Accept(d, "out.txt"));
            Assert.Equal(Path.Combine(folder, "out.txt"), dialogs.SaveFileName);

            dialogs.FolderSelectedName = folder;
            RunDialog(dialogs.FolderGetName, d => Accept(d, null));
            Assert.Equal(folder, dialogs.FolderSelectedName);

            // Cancel, rather than the accept button, is expected to leave OpenFileName empty.
            RunDialog(dialogs.OpenGetFileName, d => { d.DialogResult = DialogResult.Cancel; d.Close(); });
            Assert.Equal("", dialogs.OpenFileName);
        }
    }
}
