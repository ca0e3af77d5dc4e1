/*
 * ActiveX-registered control that opens a duplex WCF named-pipe channel to a tree view service
 * when it is constructed. The pipe address is a fixed prefix plus a value from ReaderService, and
 * this control is passed as the callback instance. Failures are written to the event log and are
 * not rethrown. The COM register and unregister hooks add and remove the Control subkey and the
 * assembly's CodeBase. InitializeDB and CloseConnection wrap a DataBaseConnection held in mDB.
 */
using System;
using System.ServiceModel;
using SAPbobsCOM;
using System.Data.OleDb;
using System.Diagnostics;
using System.Data.SqlClient;
using System.Text;
using System.Windows.Forms;
using System.Reflection;
using System.Runtime.InteropServices;
using VALRABEX.Globals;
using VALRABEX.ActiveXProjects.Services;



namespace VALRABEX.ActiveXProjects
{
    [Guid("89E17D2A-87A7-49C6-971B-C54F2E91D69D")]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("VALRABEX.ActiveXProjects.ctrlStyleList")]
    public partial class ctrlStyleList : UserControl
    {
        #region "Conexion"
        /// <summary>
        /// Proxy and factory for the duplex channel; both stay null if OpenChannel fails before
        /// creating them.
        /// </summary>
        IAXTreeViewService pipeProxy;
        DuplexChannelFactory<IAXTreeViewService> pipeFactory;
        /// <summary>
        /// Supplies the suffix of the pipe address in OpenChannel.
        /// </summary>
        ReaderService reader = new ReaderService();


        #region "Conexión"

        /// <summary>
        /// Abre el canal de comunicacion
        /// </summary>
        private void OpenChannel()
        {
            try
            {
                // This control instance receives the service's callback calls over the duplex
                // channel.
                InstanceContext instanceContext = new InstanceContext(this);
                NetNamedPipeBinding binding = new NetNamedPipeBinding();
                binding.MaxBufferPoolSize = 5000000;
                // MaxBufferSize and MaxReceivedMessageSize are equal, as buffered WCF transfer
                // requires; messages larger than 500000 bytes are rejected.
                binding.MaxBufferSize = 500000;
                binding.MaxReceivedMessageSize = 500000;
                // A five-day receive timeout lets the channel stay idle for long periods without
                // being closed for inactivity.
                binding.ReceiveTimeout = TimeSpan.FromDays(5);

                // The endpoint is the fixed prefix followed by whatever ReadData returns, so the
                // service must listen on the same combined name.
                EndpointAddress address = new EndpointAddress("net.pipe://localhost/ctrlTreeViewCon" + reader.ReadData());
                pipeFactory = new DuplexChannelFactory<IAXTreeViewService>(instanceContext, binding, address);
                pipeProxy = pipeFactory.CreateChannel();
                // Registers this client with the service so it can call back; a failure at any
                // step here is logged and not rethrown.
                pipeProxy.SetCallBack();

            }
            catch (Exception e)
            {
                VALRABEX.Globals.Logger.WriteEventLogEntry("ctrlStyleList - OpenChannel => " + e.Message, EventLogEntryType.Error);

            }
        }

        #endregion
        #region "Extends Regedit"

        [ComRegisterFunctionAttribute]
        public static void RegisterClass(string key)
        {
            StringBuilder sb = new StringBuilder(key);
            // RegAsm passes a full path beginning with HKEY_CLASSES_ROOT; removing that prefix
            // leaves a path that is opened under Registry.ClassesRoot.
            sb.Replace(@"HKEY_CLASSES_ROOT", "");
            Microsoft.Win32.RegistryKey regKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(sb.ToString(), true);

            // The Control subkey marks the class as an ActiveX control for COM containers.
            Microsoft.Win32.RegistryKey regSubKey = regKey.CreateSubKey("Control");
            regSubKey.Close();

            Microsoft.Win32.RegistryKey inprocServer32 = regKey.OpenSubKey("InprocServer32", true);
            // CodeBase records the assembly's file location so COM can load it from there.
            inprocServer32.SetValue("CodeBase", Assembly.GetExecutingAssembly().CodeBase);
            inprocServer32.Close();


            regKey.Close();
        }

        [ComUnregisterFunctionAttribute]
        public static void UnregisterClass(string key)
        {
            StringBuilder sb = new StringBuilder(key);
            sb.Replace(@"HKEY_CLASSES_ROOT", "");
            // Undoes the Control subkey that RegisterClass adds.
            Microsoft.Win32.RegistryKey regKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(sb.ToString(), true);
            //Don't need to see whether this key exists.  DeleteSubKey doesn't throw an exception
            //  if this key doesn't exist.
            regKey.DeleteSubKey("Control", false);

            Microsoft.Win32.RegistryKey inprocServer32 = regKey.OpenSubKey("InprocServer32", true);
            //Don't need to see whether this key exists.  DeleteSubKey doesn't throw an exception
            //  if this key doesn't exist.
            regKey.DeleteSubKey("CodeBase", false);


            regKey.Close();
        }
        #endregion
        #endregion
        #region "DataBase"

        private void InitializeDB(string pConn, BoDataServerTypes pServerType)
        {
            // A failed OpenConnection is only logged; mDB keeps the unopened connection and
            // ResourceDB.InstanciateResource still runs.
            this.mDB = new DataBaseConnection(pConn, pServerType);
            if (!this.mDB.OpenConnection())
            {
                VALRABEX.Globals.Logger.WriteEventLogEntry("ctrlStyleList - InitializeDB => La Conexion Falló", EventLogEntryType.Error);
            }

            ResourceDB.InstanciateResource();
        }

        private void CloseConnection()
        {
            // Requires a prior InitializeDB call, since mDB is assigned only there.
            this.mDB.CloseConnection();
        }




        private DataBaseConnection mDB;
        #endregion

        #region "Miembros"

        public string mUser;
        private PropertiesSevice mPropService;
        #endregion
        
        /// <summary>
        /// Inicializa el formulario
        /// </summary>
        public ctrlStyleList()
        {
            // The channel opens after the layout is built; because connection errors are only
            // logged, construction completes even without a proxy.
            this.InitializeComponent();

            OpenChannel();

        }

    }
}
