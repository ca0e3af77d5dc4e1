/*
 * Runs each pipe-connected or interface-driven control on a real form against the example company
 * database, and checks what it draws and what it reports. Controls that talk to a host get a
 * FakeHost through UI.Connect before they are shown, so every callback lands in one of the host's
 * lists and can be asserted in order. Controls driven through an interface get their properties
 * set and then a load method called. Most asserts wait through UI.Pump, because the loads finish
 * on later message-loop turns.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using DevExpress.XtraTreeList;
using SAPbobsCOM;
using VALRABEX.Globals;
using Xunit;

namespace VALRABEX.ActiveXProjects.Tests
{
    public class ControlTests
    {
        /// <summary>
        /// Reading TestEnv.Conn runs TestEnv's static constructor once, which builds the database
        /// before the first test touches it.
        /// </summary>
        private readonly string conn = TestEnv.Conn;

        [Fact]
        public void TreeViewBuildsThePropertyLevelsAndPublishesEachNodesFilter()
        {
            FakeHost host = new FakeHost();
            ctrlTreeView tree = new ctrlTreeView();
            UI.Connect(tree, host);
            using (Form form = UI.Show(tree))
            {
                // The load itself already publishes a filter: Single() expects exactly one, which
                // is the first top-level node's.
                tree.SetTreeView(conn, BoDataServerTypes.dst_HANADB, "manager");
                TreeView view = (TreeView)tree.Controls[0];

                Assert.Equal(new[] { "Fall 2025", "Spring 2025", "Non Categorized" }, view.Nodes.Cast<TreeNode>().Select(n => n.Text));
                Assert.Equal(new[] { "Nordwind", "Sol" }, view.Nodes[1].Nodes.Cast<TreeNode>().Select(n => n.Text));
                Assert.Equal("U_Season = 'FW25'", host.Filters.Single());

                // Each assignment of SelectedNode raises a selection, so these two lines add
                // Filters[1] for the first brand under the second season and Filters[2] for the
                // third top-level node.
                view.SelectedNode = view.Nodes[1].Nodes[0];
                view.SelectedNode = view.Nodes[2];
                Assert.Equal("U_Brand = 'NORD' AND U_Season = 'SS25'", host.Filters[1]);
                Assert.Equal("ISNULL(U_Season, '') = '' AND ISNULL(U_Brand, '') = ''", host.Filters[2]);
            }
        }

        [Fact]
        public void FlowShowsTheFilteredPageOfStyleCardsAndReportsCountAndClicks()
        {
            FakeHost host = new FakeHost();
            ctrlFlow flow = new ctrlFlow();
            UI.Connect(flow, host);
            using (Form form = UI.Show(flow))
            {
                // The last argument "N" picks the finished styles; the call with "Y" further down
                // picks raw materials instead.
                flow.LoadAllDataModel(conn, BoDataServerTypes.dst_HANADB, "manager", 1, "", "N");
                // Recomputed on every call, so it always reflects the cards shown after the latest
                // SetModel.
                Func<string[]> cards = () => UI.All(flow).OfType<ctrlModel>().Select(c => c.ModelInfo).ToArray();

                // The tree's filters select on the cached styles.
                flow.SetModel("U_Brand = 'NORD' AND U_Season = 'SS25'", true, 0, 0);
                Assert.Equal(new[] { "M001 - Rain jacket" }, cards());
                ctrlModel card = UI.All(flow).OfType<ctrlModel>().Single();
                string[] labels = UI.All(card).OfType<Label>().Select(l => l.Text).ToArray();
                Assert.Contains("Season: SS25 - Spring 2025", labels);
                Assert.Contains("Brand: Nordwind", labels);
                Assert.Contains("Sizes: 3", labels);

                // Only the card's picture named pcbImg is clicked; the host records the node text
                // and the link object kind joined by a space.
                UI.Click(UI.All(card).OfType<PictureBox>().First(p => p.Name == "pcbImg"));
                Assert.Equal("M001 Model", host.Clicks.Single());

                flow.SetModel("ISNULL(U_Season, '') = '' AND ISNULL(U_Brand, '') = ''", true, 0, 0);
                Assert.Equal(new[] { "M004 - Sample tee" }, cards());

                // Paging: pages of 2 cards; the count covers all matching styles.
                flow.SetModel("", true, 1, 2);
                string[] page1 = cards();
                // Page 2 with second argument false: the union with page 1 must cover all 4
                // styles, so the two pages don't overlap.
                flow.SetModel("", false, 2, 2);
                Assert.Equal(2, page1.Length);
                Assert.Equal(4, page1.Union(cards()).Count());
                // One count per SetModel call whose second argument is true: 1 and 1 for the two
                // filtered calls, then 4 for the unfiltered paging call; the calls with false add
                // none.
                Assert.Equal(new[] { 1, 1, 4 }, host.Counts);

                // Raw materials are the styles with a raw type.
                flow.LoadAllDataModel(conn, BoDataServerTypes.dst_HANADB, "manager", 1, "", "Y");
                // With "Y" loaded, an empty filter leaves only the single style that has a raw
                // type.
                flow.SetModel("", false, 0, 0);
                Assert.Equal(new[] { "R001 - Cotton twill" }, cards());
            }
        }

        /// <summary>Shows a Balance control on a form and loads the given cut ticket into it.</summary>
        private Form ShowBalance(long cuttic, out Control grid)
        {
            Balance control = new Balance();
            IBalance balance = control;
            Form form = UI.Show(control);
            balance.p_connectionstring = conn;
            balance.p_connectiontype = "H";
            balance.p_cuttic = cuttic;
            balance.p_fwith = 1000;
            balance.p_idlang = 2;
            balance.ctrlBalanceLoad();
            grid = control.Controls[0];
            return form;
        }

        [Fact]
        public void BalanceShowsEachOperationsQuantitiesColouredByProgress()
        {
            using (Form form = ShowBalance(1, out Control grid))
            {
                // The grid becomes visible only once the load is complete, so this waits up to the
                // default 10 seconds.
                Assert.True(UI.Pump(() => grid.Visible));

                Control[] cells = UI.All(grid).ToArray();
                Assert.Contains(cells, c => c.Text == "CUT - CUTTING");
                Assert.Contains(cells, c => c.Text.StartsWith("Estilo: M001 - Rain jacket") && c.Text.EndsWith("Avance %: 65"));
                // Looks up a cell by its exact text; First throws if no cell has that text, which
                // fails the test.
                Func<string, Color> colour = text => cells.First(c => c.Text == text).BackColor;
                // The three cells show three quantities joined by " - "; the test expects green,
                // yellow and red for them in turn.
                Assert.Equal(Color.LightGreen, colour("20 - 19 - 1"));
                Assert.Equal(Color.Yellow, colour("20 - 15 - 1"));
                Assert.Equal(Color.Red, colour("10 - 0 - 0"));
            }

            // A cut ticket whose work orders plan nothing shows 0 % instead of ending the load.
            using (System.Data.Odbc.OdbcConnection cn = new System.Data.Odbc.OdbcConnection(conn))
            {
                cn.Open();
                // Adds work order 6 with zero quantities, which the second load below must read
                // without stopping.
                new System.Data.Odbc.OdbcCommand("INSERT INTO OWOR VALUES (6, 'M002-M-BLU', 0, 0, 0, '2')", cn).ExecuteNonQuery();
            }
            // A second control made within the same second repeats the first one's channel name, and says so in a message box.
            using (UI.OnForm("MessageBox", f => f.Close()))
            using (Form form = ShowBalance(2, out Control grid))
            {
                // A shorter 3-second wait is enough here, and the message box closer above keeps
                // the load from blocking.
                Assert.True(UI.Pump(() => grid.Visible, 3000));
                Assert.Contains(UI.All(grid), c => c.Text.StartsWith("Estilo: M002 - Linen shirt") && c.Text.EndsWith("Avance %: 0"));
            }
        }

        [Fact]
        public void CriticalPathOverviewShowsOneGridPerProjectWithPhasesColouredByDates()
        {
            DataSet ds = new DataSet();
            // Image paths in the XML are relative, so each row's image is made absolute under the
            // example folder before the control reads it.
            ds.ReadXml(Path.Combine(TestEnv.Example, "cpo.xml"));
            foreach (DataRow row in ds.Tables[0].Rows)
                row["image"] = Path.Combine(TestEnv.Example, row["image"].ToString());
            ds.Tables[0].Rows[2]["descriptions"] = "Fit on the MODEL";   // phase 30's text now holds "MODEL"
            CriticalPathOverview control = new CriticalPathOverview();
            ICriticalPathOverview overview = control;
            // A 1900-pixel form keeps the phase columns sampled below inside the tree's width.
            using (Form form = UI.Show(control, 1900))
            {
                overview.runctrlCPO(ds, 1);
                // Waits until exactly two TreeList grids are visible, one per project in the data
                // set.
                Assert.True(UI.Pump(() => UI.All(control).OfType<TreeList>().Count(t => t.Visible) == 2));
                Assert.Equal("WHERE crPath.\"U_ProyCode\"='P001' or crPath.\"U_ProyCode\"='NoProject' ", overview.p_query);

                TreeList tree = UI.All(control).OfType<TreeList>().First(t => t.Name == "treeList0");
                Bitmap picture = new Bitmap(tree.Width, tree.Height);
                tree.DrawToBitmap(picture, new Rectangle(Point.Empty, tree.Size));
                // Phase columns start after the style, photo and document columns (250 + 100 + 250).
                Func<int, Color> phase = i => picture.GetPixel(600 + 260 * i + 250, 200);
                Assert.Equal(Color.FromArgb(0, 255, 102).ToArgb(), phase(0).ToArgb());   // closed on time
                Assert.Equal(Color.FromArgb(230, 50, 50).ToArgb(), phase(1).ToArgb());   // closed late

                // A click on a phase cell gives its activity, on the document cell its order.
                Cursor.Position = tree.PointToScreen(new Point(700, 100));
                UI.Click(tree);
                Assert.Equal("101", overview.p_dataCellAct);
                Cursor.Position = tree.PointToScreen(new Point(400, 100));
                UI.Click(tree);
                Assert.Equal("1001,SO-Sales order", overview.p_dataCellSO);
                // A phase cell whose text holds "MODEL" has no phase data, so the click leaves both empty.
                form.Location = Point.Empty;   // so phase 30's cell is on the screen
                Cursor.Position = tree.PointToScreen(new Point(1150, 100));
                UI.Click(tree);
                Assert.Equal("", overview.p_dataCellAct);
                Assert.Equal("", overview.p_dataCellSO);
            }
        }

        [Fact]
        public void StyleListShowsTheStylesAndTheClickedPictureSelectsItsStyle()
        {
            DataSet ds = new DataSet();
            ds.ReadXml(Path.Combine(TestEnv.Example, "styles.xml"));
            // The styles table is named Models; each row's image_path is made absolute the same
            // way as in the critical path test.
            foreach (DataRow row in ds.Tables["Models"].Rows)
                row["image_path"] = Path.Combine(TestEnv.Example, row["image_path"].ToString());
            StyleList control = new StyleList();
            IStyleList list = control;
            using (UI.OnForm("MessageBox", f => f.Close()))
            using (Form form = UI.Show(control))
            {
                list.p_Width = 800;
                list.p_Height = 500;
                list.p_app_path = TestEnv.Example;   // its placeholder stands for M004's missing picture
                list.runctrlStyleList(ds, 1);
                // Four pictures are expected, one for M004 from the placeholder in p_app_path.
                Assert.True(UI.Pump(() => UI.All(control).OfType<PictureBox>().Count() == 4));

                // The second picture belongs to M002; the test also expects the click to leave
                // p_ds_models null.
                UI.Click(UI.All(control).OfType<PictureBox>().ElementAt(1));
                Assert.Equal("M002", list.p_sel_model);
                Assert.Null(list.p_ds_models);
            }
        }

        [Fact]
        public void MoodBoardTilesTheFoldersPicturesAndSendsTheSelectionWithComments()
        {
            string folder = Path.Combine(TestEnv.Temp, "mood");
            Directory.CreateDirectory(folder);
            // Copies under an upper-case .PNG and a .bmp name; the expected count of 2 shows case
            // doesn't matter and notes.txt is ignored.
            File.Copy(Path.Combine(TestEnv.Example, "pictures", "red.png"), Path.Combine(folder, "red.PNG"), true);
            File.Copy(Path.Combine(TestEnv.Example, "pictures", "blue.png"), Path.Combine(folder, "blue.bmp"), true);
            File.WriteAllText(Path.Combine(folder, "notes.txt"), "not a picture");
            FakeHost host = new FakeHost();
            ctrlDragDrop board = new ctrlDragDrop();
            UI.Connect(board, host);
            using (Form form = UI.Show(board))
            {
                board.SetImagePath(folder);
                Assert.Equal(2, UI.All(board).OfType<ctrlMoodBoard>().Count());

                board.SetMoodImages(new List<dtoMoodBoard>
                {
                    new dtoMoodBoard { Picture = Path.Combine(folder, "blue.bmp"), Description = "sky" },
                    new dtoMoodBoard { Picture = Path.Combine(folder, "red.PNG"), Description = "brick" }
                });
                // GetMoodImages sends the set list to the host once, and the order given to
                // SetMoodImages is kept.
                board.GetMoodImages();
                Assert.Equal(new[] { "blue.bmp sky", "red.PNG brick" },
                    host.MoodImages.Single().Select(m => Path.GetFileName(m.Picture) + " " + m.Description));
            }
        }

        [Fact]
        public void ColorPickerSendsTheChosenColourAndNothingOnCancel()
        {
            List<string> messages = new List<string>();
            using (UI.OnForm("MessageBox", f => { messages.Add(f.Text); f.Close(); }))
            {
                FakeHost host = new FakeHost();
                ctrlColorPicker picker = new ctrlColorPicker();
                UI.Connect(picker, host);
                using (Form form = UI.Show(picker))
                {
                    // The closer below reads answer at each tick, so changing it to Cancel later
                    // changes how the second dialog is closed.
                    DialogResult answer = DialogResult.OK;
                    using (UI.OnForm("DialogForm", f => { f.DialogResult = answer; f.Close(); }))
                    {
                        picker.RunCtrlDialogPicker();
                        // The first dialog closes with OK and must produce one colour on the host
                        // before the second run starts.
                        Assert.True(UI.Pump(() => host.Colors.Count == 1));
                        answer = DialogResult.Cancel;
                        picker.RunCtrlDialogPicker();
                        // Waits 1.5 seconds while pumping messages, so any colour sent late after
                        // Cancel would still be recorded.
                        UI.Pump(() => false, 1500);
                    }
                }
                // The host joins alpha, red, green and blue, so the one recorded colour is alpha
                // 255 with red, green and blue all 0.
                Assert.Equal(new[] { "255,0,0,0" }, host.Colors);
            }
        }
    }
}
