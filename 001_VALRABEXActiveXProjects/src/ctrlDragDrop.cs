/*
 * Lists image tiles from a folder in a left panel and lets the user drag them into a right panel
 * of selected tiles. The selection is then sent to another process over a duplex WCF named-pipe
 * channel. The shared field ctrlToMove carries the tile being dragged from the MouseDown handlers
 * to the DragDrop handlers, which ignore the drag data itself. SetImagePath fills the left panel
 * from disk and SetMoodImages fills the right panel from DTOs. GetMoodImages reads the right panel
 * back into DTOs and sends them. The static register and unregister functions add and remove the
 * ActiveX registry entries.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.ServiceModel;
using System.Runtime.InteropServices;
using System.IO;
using System.Diagnostics;
using VALRABEX.Globals;

namespace VALRABEX.ActiveXProjects
{
    [ProgId("VALRABEX.ActiveXProjects.ctrlDragDrop")]
    [Guid("4CA9A51B-B9B0-4138-B16B-9188666C379B")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [CallbackBehavior(ConcurrencyMode = ConcurrencyMode.Single)]
    [ComVisible(true)]
    public partial class ctrlDragDrop : UserControl, IAXDragDropServiceCallBack
    {
        private VALRABEX.Globals.IAXDragDropService pipeProxy = default(VALRABEX.Globals.IAXDragDropService);
        private InstanceContext myContext;
        private NetNamedPipeBinding nb;
        private DuplexChannelFactory<VALRABEX.Globals.IAXDragDropService> pipeFactory;
        /// <summary>
        /// Until a tile is pressed, this holds a new tile that is in neither panel.
        /// </summary>
        private ctrlMoodBoard ctrlToMove = new ctrlMoodBoard();
        /// <summary>
        /// Holds only the tiles built by the last SetImagePath and is not updated when tiles are
        /// dragged between panels.
        /// </summary>
        private List<ctrlMoodBoard> controls = new List<ctrlMoodBoard>();
        private VALRABEX.ActiveXProjects.Services.ReaderService reader = new VALRABEX.ActiveXProjects.Services.ReaderService();
        public ctrlDragDrop()
        {
            InitializeComponent();
            // OpenChannel only logs its failures, so pipeProxy can stay null after construction.
            OpenChannel();
        }

        private void OpenChannel()
        {
            try
            {
                myContext = new InstanceContext(this);
                nb = new NetNamedPipeBinding();

                nb.MaxBufferPoolSize = 5000000;
                nb.MaxBufferSize = 500000;
                nb.MaxReceivedMessageSize = 500000;
                // A five-day receive timeout keeps an idle channel open.
                nb.ReceiveTimeout = TimeSpan.FromDays(5);

                pipeFactory = new DuplexChannelFactory<IAXDragDropService>(
                                      myContext,
                                      nb,
                                      new EndpointAddress("net.pipe://localhost/ctrlDragDrop" + reader.ReadData()));

                pipeProxy = pipeFactory.CreateChannel();
                // Must follow CreateChannel. It registers this instance for the service's
                // callbacks.
                pipeProxy.SetCallBackDD();
            }
            catch (Exception ex)
            {
                Logger.WriteEventLogEntry("ctrlDragDrop - OpenChannel => " + ex.Message, EventLogEntryType.Error);
            }
            
        }

        private void flpImages_DragDrop(object sender, DragEventArgs e)
        {
            // The dropped tile is taken from ctrlToMove, not from e.Data.
            flpImages.Controls.Add(ctrlToMove);
            flpSelectedImages.Controls.Remove(ctrlToMove);
        }

        private void flpImages_DragEnter(object sender, DragEventArgs e)
        {
            // Every drag is accepted, whatever data it carries.
            e.Effect = DragDropEffects.All;
        }

        #region Metodos del control ActiveX

        /// <summary>
        /// Registration tools call this with the class's full key path. Stripping the
        /// HKEY_CLASSES_ROOT prefix lets the rest be opened relative to Registry.ClassesRoot.
        /// </summary>
        [ComRegisterFunction()]
        public static void RegisterClass(string key)
        {
            //
            // Get the registry key for our object.
            //

            StringBuilder builder = new StringBuilder(key);
            builder.Replace(@"HKEY_CLASSES_ROOT", "");
            Microsoft.Win32.RegistryKey registryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(builder.ToString(), true);

            //
            // Add the Control key - note for Windows Forms controls,
            // the following code is sufficient. If .NET controls 
            // other than Windows Forms controls are to be supported,
            // additional implementation must be provided.
            //

            Microsoft.Win32.RegistryKey subKey = registryKey.CreateSubKey("Control");
            // An empty Control subkey marks the class as an ActiveX control for hosting
            // containers.
            subKey.Close();

            //
            // Reset the Assembly registration to allow running from
            // any browser directory.
            //

            Microsoft.Win32.RegistryKey inprocServer32 = registryKey.OpenSubKey(
                "InprocServer32", true);
            // Records the assembly's path so that COM can load it from outside the caller's
            // directory.
            inprocServer32.SetValue("CodeBase",
                System.Reflection.Assembly.GetExecutingAssembly().CodeBase);
            inprocServer32.Close();


            //
            // Close the main Register key for our object.
            //

            registryKey.Close();
        }

        /// <summary>
        /// Passing false to DeleteSubKey means a missing key does not throw.
        /// </summary>
        [ComUnregisterFunction()]
        public static void UnregisterClass(string key)
        {
            //
            // Get the registry key for our object.
            //

            StringBuilder builder = new StringBuilder(key);
            builder.Replace(@"HKEY_CLASSES_ROOT", "");
            Microsoft.Win32.RegistryKey registryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(builder.ToString(), true);

            //
            // Remove the Control key - note for Windows Forms controls,
            // the following code is sufficient. If .NET controls 
            // other than Windows Forms controls are to be supported,
            // additional implementation must be provided.
            // 

            registryKey.DeleteSubKey("Control", false);

            //
            // Reset the Assembly registration value.
            //

            Microsoft.Win32.RegistryKey inprocServer32 =
                registryKey.OpenSubKey("InprocServer32", true);
            registryKey.DeleteSubKey("CodeBase", false);
            registryKey.Close();
        }

        #endregion

        /// <summary>
        /// Path must be an existing directory, otherwise GetFiles throws to the caller. Only
        /// top-level files are read, and the extension match ignores case, so "A.JPG" is kept and
        /// "a.tif" is dropped. Only the left panel is cleared, so tiles already in the right panel
        /// stay there.
        /// </summary>
        public void SetImagePath(String Path)
        {

            //Filter Image files
            IEnumerable<string> auxFileNames = Directory.GetFiles(Path, "*.*", SearchOption.TopDirectoryOnly);

            IEnumerable<string> fileNames = auxFileNames.Where(s => s.EndsWith(".jpg", StringComparison.OrdinalIgnoreCase) ||
                                                                    s.EndsWith(".jpeg", StringComparison.OrdinalIgnoreCase) ||
                                                                    s.EndsWith(".gif", StringComparison.OrdinalIgnoreCase) ||
                                                                    s.EndsWith(".png", StringComparison.OrdinalIgnoreCase) ||
                                                                    s.EndsWith(".bmp", StringComparison.OrdinalIgnoreCase));
            this.flpImages.Controls.Clear();
            controls.Clear();
                
            foreach (string file in fileNames)
            {
                ctrlMoodBoard moodTile = new ctrlMoodBoard();
                // GetMoodImages reads this path back when it builds the DTOs.
                moodTile.pcb1.ImageLocation = file;
                moodTile.SetPicture(file);
                moodTile.pcb1.MouseDown += new MouseEventHandler(pcb1_MouseDown);
                moodTile.MouseDown += new MouseEventHandler(mood1_MouseDown);
                controls.Add(moodTile);
                
            }
            if (controls.Count > 0)
            {
                flpImages.Controls.AddRange(controls.ToArray());
            }
            
        }

        private void mood1_MouseDown(object sender, MouseEventArgs e)
        {
            // The tile must be stored before DoDragDrop, because that call blocks until the drop
            // ends and the drop handlers read ctrlToMove.
            ctrlToMove = (ctrlMoodBoard)sender;
            ((ctrlMoodBoard)sender).DoDragDrop(sender, DragDropEffects.Copy);
        }

        private void pcb1_MouseDown(object sender, MouseEventArgs e)
        {
            // A press on the picture comes from the inner PictureBox, so its parent is the tile to
            // drag.
            ctrlToMove = (ctrlMoodBoard)(sender as PictureBox).Parent;
            ctrlToMove.DoDragDrop(ctrlToMove, DragDropEffects.Copy);
        }

        public void GetMoodImages()
        {
            // DTOs follow the right panel's current control order.
            List<dtoMoodBoard> dtoMood = new List<dtoMoodBoard>();

            try 
                { 
                    //For the images into control flow panel
                    foreach (ctrlMoodBoard data in this.flpSelectedImages.Controls)
                    {
                        dtoMood.Add(new dtoMoodBoard() { Description = data.txtComment.Text, Picture = data.pcb1.ImageLocation });
                    }

                    pipeProxy.SelectedDDImages(dtoMood);
                }
                catch (Exception)
                {
                    // On any failure the factory is aborted, the channel reopened and the same
                    // list sent once more. A second failure is not caught and reaches the caller.
                    pipeFactory.Abort();
                    OpenChannel();
                    pipeProxy.SelectedDDImages(dtoMood);
                }
            
        }

        private void flpSelectedImages_DragDrop(object sender, DragEventArgs e)
        {
            flpSelectedImages.Controls.Add(ctrlToMove);
            flpImages.Controls.Remove(ctrlToMove);
        }

        private void flpSelectedImages_DragEnter(object sender, DragEventArgs e)
        {
            e.Effect = DragDropEffects.All;

        }

        /// <summary>
        /// Replaces the right panel's tiles and leaves the left panel as it is. Tiles built here
        /// get ImageLocation but no SetPicture call.
        /// </summary>
        public void SetMoodImages(List<dtoMoodBoard> moodObjects)
        {
            ctrlMoodBoard moodTile;            
            this.flpSelectedImages.Controls.Clear();

            foreach (dtoMoodBoard fileData in moodObjects)
            {
                moodTile = new ctrlMoodBoard();
                moodTile.txtComment.Text = fileData.Description;
                moodTile.pcb1.ImageLocation = fileData.Picture;
                moodTile.pcb1.MouseDown += new MouseEventHandler(pcb1_MouseDown);
                moodTile.MouseDown += new MouseEventHandler(mood1_MouseDown);
                this.flpSelectedImages.Controls.Add(moodTile);
            }

        }
       
    }
}
