/*
 * Shows a standard color dialog inside a COM-visible user control and sends the chosen color to
 * another process over a duplex WCF named-pipe channel. The constructor opens the channel,
 * registers this control as the callback target, and logs any failure instead of throwing it. A
 * COM caller then calls RunCtrlDialogPicker, which queues the dialog onto the control's UI thread.
 * When the user presses OK, the four ARGB components go through the proxy, and errors are shown in
 * a message box.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.InteropServices;
using System.ServiceModel;
using System.Windows.Forms;
using VALRABEX.Globals;


namespace VALRABEX.ActiveXProjects
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("VALRABEX.ActiveXProjects.ctrlColorPicker")]
    public partial class ctrlColorPicker : UserControl, IAXColorPickerServiceCallback
    {
        public delegate void InitCtrl();

        /// <summary>
        /// Remains null if OpenChannel fails, and LoadDialogPicker's catch then reports the
        /// resulting error.
        /// </summary>
        private VALRABEX.Globals.IAXColorPickerService pipeProxy = default(VALRABEX.Globals.IAXColorPickerService);
        private DuplexChannelFactory<VALRABEX.Globals.IAXColorPickerService> pipeFactory;
        /// <summary>
        /// The value from ReadData is appended to the pipe address, so the host must listen on that
        /// same suffixed name.
        /// </summary>
        private VALRABEX.ActiveXProjects.Services.ReaderService reader = new VALRABEX.ActiveXProjects.Services.ReaderService();


        public ctrlColorPicker()
            : base()
        {
            InitializeComponent();
            try
            {
                OpenChannel();
            }
            catch (Exception ex)
            {
                Logger.WriteEventLogEntry("ctrlColorPicker - ctrlColorPicker => " + ex.Message, EventLogEntryType.Error);
            }
        }

        public void RunCtrlDialogPicker()
        {
            // BeginInvoke posts the call to the control's UI thread and returns at once, so the
            // COM caller is not held up by the modal dialog. It needs the control's window handle
            // to exist.
            this.BeginInvoke(new InitCtrl(InitializeCtrol));
        }
        void LoadDialogPicker()
        {
            try
            {
                colorDialog1.AllowFullOpen = true;

                colorDialog1.AnyColor = true;

                colorDialog1.ShowHelp = false;

                colorDialog1.FullOpen = true;
                colorDialog1.ShowHelp = true;

                // Each run starts from black, not from the last color picked.
                colorDialog1.Color = Color.Black;

                if (colorDialog1.ShowDialog(this) == DialogResult.OK)
                {
                    // Each component is a byte from 0 to 255, so opaque pure red arrives as 255,
                    // 255, 0, 0. Cancel sends nothing.
                    pipeProxy.ClickedObject(colorDialog1.Color.A, colorDialog1.Color.R, colorDialog1.Color.G, colorDialog1.Color.B);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
        void InitializeCtrol()
        {
            LoadDialogPicker();
        }

        #region My Methods

        private void OpenChannel()
        {

            try
            {
                // Routes callbacks from the service to this control's
                // IAXColorPickerServiceCallback members.
                InstanceContext instanceContext = new InstanceContext(this);
                NetNamedPipeBinding nb = new NetNamedPipeBinding();

                nb.MaxBufferPoolSize = 50000000;
                nb.MaxBufferSize = 50000000;
                nb.MaxReceivedMessageSize = 50000000;
                // A five-day receive timeout keeps an idle channel from being closed for
                // inactivity.
                nb.ReceiveTimeout = TimeSpan.FromDays(5);

                pipeFactory = new DuplexChannelFactory<VALRABEX.Globals.IAXColorPickerService>(
                                      instanceContext,
                                      nb,
                                      new EndpointAddress("net.pipe://localhost/ctrlColorPickerCon" + reader.ReadData()));

                pipeProxy = pipeFactory.CreateChannel();
                // Must follow CreateChannel. It tells the service to use this instance for
                // callbacks.
                pipeProxy.SetCallBackColorPicker();
            }
            catch (Exception ex)
            {

                MessageBox.Show(ex.Message);
                Logger.WriteEventLogEntry("ctrlColorPicker - OpenChannel => " + ex.Message, EventLogEntryType.Error);
            }

        }

        #endregion
    }
}
