/*
 * An ActiveX user control that shows style models as cards in a scrolling flow panel and talks to
 * a host process over a duplex WCF named-pipe channel. The constructor builds the UI, opens the
 * pipe and creates the data services. A host must call LoadAllDataModel or
 * LoadAllDataModelMyStyles before SetModel. Each load fills the model and image tables, the image
 * folder, the user and the language. SetModel then filters the model table with a DataTable.Select
 * expression, can report the match count to the host, and rebuilds one ctrlModel card per matching
 * row. Pipe calls that fail abort the channel factory, reopen the channel and retry once.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;
using System.Data;
using System.Linq;
using System.ServiceModel;
using System.Runtime.InteropServices;
using VALRABEX.Globals;
using VALRABEX.ActiveXProjects.Controls;
using VALRABEX.ActiveXProjects.Services;
using VALRABEX.ActiveXProjects.Utilities.Language;

namespace VALRABEX.ActiveXProjects
{
    /// <summary>
    /// The Guid and ProgId identify this class to COM clients. AutoDual exposes its public members
    /// through a dual class interface, and the control also acts as the callback target of the pipe
    /// channel.
    /// </summary>
    [Guid("47DFD53B-63A7-4A71-9B58-D1DC13E6E8EA")]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("VALRABEX.ActiveXProjects.ctrlFlow")]

    public class ctrlFlow : System.Windows.Forms.UserControl, IAXFlowServiceCallBack
    {
        /// <summary>
        /// Created by each load method. LoadModel and LoadModelProperties use its Ftrans lookups to
        /// build every translated label prefix.
        /// </summary>
        private utiLanguage language;
        /// <summary>
        /// Provides the model rows, the image rows and the destination folder during a load.
        /// </summary>
        private FlowService mFlowService;
        /// <summary>
        /// Returns, for a given user, the properties whose labels LoadModelProperties fills on each
        /// card.
        /// </summary>
        private PropertiesSevice mPropService;
        /// <summary>
        /// Filled by a load method. SetModel's filter expressions run against it, and each card
        /// reads columns such as U_ModCode, DefaultPrice and ColorCount from its row.
        /// </summary>
        private DataTable mModelData;
        /// <summary>
        /// Image rows matched to a model by their Code column; U_File gives the file name.
        /// </summary>
        private DataTable mModelImages;
        /// <summary>
        /// Opened at the start of each load method and closed at its end.
        /// </summary>
        private DataBaseConnection mDB;
        /// <summary>
        /// Current channel to the host. It is replaced whenever OpenChannel runs again after a
        /// failure.
        /// </summary>
        private IAXFlowService pipeProxy;
        /// <summary>
        /// Kept so that a faulted channel can be aborted before a new factory is built.
        /// </summary>
        private DuplexChannelFactory<IAXFlowService> pipeFactory;
        /// <summary>
        /// Propiedades globales del ctrlFlow
        /// </summary>
        public string addOnPath;
        /// <summary>
        /// Passed to every ctrlModel card and to GetVisibleProperties.
        /// </summary>
        public string mUser;

        /// <summary>
        /// Card container. LoadModel clears it and refills it on every call.
        /// </summary>
        private MyFlowLayout flowModel;

        /// <summary>
        /// The result of ReadData is appended to the pipe address in OpenChannel.
        /// </summary>
        ReaderService reader = new ReaderService();

        /// <summary>
        /// Disposed only when it is not null.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Builds the UI first so that flowModel exists before any data arrives. OpenChannel logs
        /// its own errors, so the catch here covers the service constructors; if one of them
        /// throws, that service field stays null.
        /// </summary>
        public ctrlFlow()
        {
            InitializeComponent();

            try
            {
                OpenChannel();
                mFlowService = new VALRABEX.ActiveXProjects.Services.FlowService();
                mPropService = new PropertiesSevice();

            }
            catch (Exception ex)
            {
                Logger.WriteEventLogEntry("ctrlFlow - ctrlFlow => " + ex.Message, System.Diagnostics.EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Runs during COM registration. The key comes in with a root prefix, which is stripped so
        /// the key can be opened under ClassesRoot: "HKEY_CLASSES_ROOT\CLSID\{guid}" becomes
        /// "\CLSID\{guid}". It adds an empty Control subkey and writes this assembly's CodeBase
        /// under InprocServer32.
        /// </summary>
        [System.Runtime.InteropServices.ComRegisterFunction]
        public static void RegisterClass(string key)
        {
            StringBuilder sb = new StringBuilder(key);
            sb.Replace(@"HKEY_CLASSES_ROOT", "");
            Microsoft.Win32.RegistryKey k = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(sb.ToString(), true);
            Microsoft.Win32.RegistryKey ctrl = k.CreateSubKey("Control");
            ctrl.Close();
            Microsoft.Win32.RegistryKey inprocServer32 = k.OpenSubKey("InprocServer32", true);
            inprocServer32.SetValue("CodeBase", System.Reflection.Assembly.GetExecutingAssembly().CodeBase);
            inprocServer32.Close();
            k.Close();
        }

        /// <summary>
        /// Undoes the registration. With false as the second argument, DeleteSubKey does not throw
        /// when the subkey is already absent.
        /// </summary>
        [System.Runtime.InteropServices.ComUnregisterFunction]
        public static void UnregisterClass(string key)
        {
            StringBuilder sb = new StringBuilder(key);
            sb.Replace(@"HKEY_CLASSES_ROOT", "");
            Microsoft.Win32.RegistryKey k = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(sb.ToString(), true);
            k.DeleteSubKey("Control", false);
            Microsoft.Win32.RegistryKey inprocServer32 = k.OpenSubKey("InprocServer32", true);
            k.DeleteSubKey("CodeBase", false);
            k.Close();
        }

        /// <summary>
        /// Inicia una carga de los datos 
        /// para el modelo flow
        /// </summary>
        /// <param name="pConn">String de conexion</param>
        /// <param name="pServerType">Tipo de base a la que se conecta</param>
        /// <param name="pUser">Codigo del usuario</param>
        public void LoadAllDataModel(string pConn, SAPbobsCOM.BoDataServerTypes pServerType,
                                     string pUser, int pLanguaje, string owner, string israw)
        {
            // A failed connection is only logged, so the service queries below still run. The
            // owner argument is passed to GetModelData along with israw.
            InitializeDB(pConn, pServerType);

            mModelData = mFlowService.GetModelData(owner, israw);
            mModelImages = mFlowService.GetModelDataImages();
            addOnPath = mFlowService.GetDestinationFolder();
            mUser = pUser;

            language = new utiLanguage();
            language.p_language = pLanguaje;

            CloseConnection();
        }

        /// <summary>
        /// Same steps as LoadAllDataModel, except that the user code is passed as the first
        /// argument to GetModelData.
        /// </summary>
        public void LoadAllDataModelMyStyles(string pConn, SAPbobsCOM.BoDataServerTypes pServerType,
                                     string pUser, int pLanguaje, string israw)
        {
            InitializeDB(pConn, pServerType);

            mModelData = mFlowService.GetModelData(pUser, israw);
            mModelImages = mFlowService.GetModelDataImages();
            addOnPath = mFlowService.GetDestinationFolder();
            mUser = pUser;

            language = new utiLanguage();
            language.p_language = pLanguaje;

            CloseConnection();
        }


        /// <summary>
        /// Inicializa la conexion DB
        /// </summary>
        /// <param name="pConn"></param>
        /// <param name="pServerType"></param>
        private void InitializeDB(string pConn, SAPbobsCOM.BoDataServerTypes pServerType)
        {
            // A false result from OpenConnection is logged and does not stop the caller.
            mDB = new DataBaseConnection(pConn, pServerType);
            if (!mDB.OpenConnection())
            {
                Logger.WriteEventLogEntry("ctrlFlow - InitializeDB => La Conexion Falló", System.Diagnostics.EventLogEntryType.Error);
            }
            // Called after every connection attempt, whether or not it succeeded.
            ResourceDB.InstanciateResource();
        }

        /// <summary>
        /// Cierra la conexion DB
        /// </summary>
        private void CloseConnection()
        {
            // Relies on InitializeDB having set mDB; only the load methods call this, right after
            // it.
            mDB.CloseConnection();
        }

        /// <summary>
        /// pQueryString is a DataTable.Select filter. When pSetCount is true, the host receives the
        /// total match count before the cards are built. Paging applies when either pSkip or pTake
        /// is non-zero. Exceptions, including a failed count retry, end up in a message box.
        /// </summary>
        public void SetModel(string pQueryString, bool pSetCount, int pSkip = 0, int pTake = 0)
        {
            try
            {

                #region Service part 
                if (pSetCount)
                {
                    // Counts every row that matches the filter, not just the current page.
                    GetModelCountFromDataTable(pQueryString);
                }
                #endregion

                // Both values 0 means no paging, so every matching row becomes a card.
                if ((pSkip == 0 && pTake == 0))
                {

                    LoadModel(pQueryString, false, pSkip, pTake);
                }
                else
                {
                    LoadModel(pQueryString, true, pSkip, pTake);
                }

            }
            catch (Exception exc)
            {
                MessageBox.Show("FLOW -> SetModel:" + exc.Message);
            }


        }

        /// <summary>
        /// Sends the number of rows matching the filter to the host. On any failure the factory is
        /// aborted, the channel reopened and the call retried once; a second failure propagates to
        /// SetModel.
        /// </summary>
        private void GetModelCountFromDataTable(string pQueryString)
        {
            try
            {
                pipeProxy.GetModelsCount(mModelData.Select(pQueryString).Count());
            }
            catch (Exception)
            {
                pipeFactory.Abort();
                OpenChannel();
                pipeProxy.GetModelsCount(mModelData.Select(pQueryString).Count());
            }

        }

        /// <summary>
        /// Suspends layout while it swaps the cards. An exception stops the loop and is logged,
        /// cards already added stay, and the finally block always resumes layout.
        /// </summary>
        private void LoadModel(string pQueryString, bool pPaging, int pSkip = 0, int pTake = 0)
        {

            ctrlModel mModelControl = null;

            try
            {
                this.flowModel.SuspendLayout();
                // Removes the previous cards before the new set is built.
                this.flowModel.Controls.Clear();

                DataRow[] oModelRecrods;
                if (pPaging)
                {
                    // pSkip is a 1-based page number: pSkip=3 and pTake=20 skip 40 rows and take
                    // rows 41 to 60. With pSkip=0 the negative skip count skips nothing.
                    oModelRecrods = mModelData.Select(pQueryString).AsEnumerable().Skip((pSkip - 1) * pTake).Take(pTake).ToArray();
                }
                else
                {
                    oModelRecrods = mModelData.Select(pQueryString);
                }

                foreach (DataRow oRecordModels in oModelRecrods)
                {

                    mModelControl = new ctrlModel(this, this.mUser);
                    mModelControl.ModelCode = oRecordModels["U_ModCode"].ToString();
                    mModelControl.ModelInfo = oRecordModels["U_ModCode"].ToString() + " - " + oRecordModels["U_ModDesc"].ToString();
                    // These three captions are fixed text and are not translated.
                    mModelControl.ETAInfo = "Critical Path";
                    mModelControl.POInfo = "Document List";
                    mModelControl.ProjectInfor = "Techpack";
                    mModelControl.ModelPrice = language.Ftrans("defaultpricelist") + ": " + oRecordModels["DefaultPrice"].ToString() + " " + oRecordModels["DefaultCurr"].ToString();
                    mModelControl.ModelSalesPrice = language.Ftrans("defaultpricelistsales") + ": " + oRecordModels["SalesPrice"].ToString() + " " + oRecordModels["SalesCurr"].ToString();
                    mModelControl.ColorCount = language.Ftrans("colors") + ": " + oRecordModels["ColorCount"].ToString();
                    mModelControl.SizeCount = language.Ftrans("sizes") + ": " + oRecordModels["SizeCount"].ToString();
                    // Images are looked up by the row's Code, while their paths use the model code
                    // as the folder name.
                    mModelControl.addImage(GetAllImages(oRecordModels["Code"].ToString(), oRecordModels["U_ModCode"].ToString()));
                    LoadModelProperties(mModelControl, oRecordModels);

                    this.flowModel.Controls.Add(mModelControl);

                }
            }
            catch (Exception exc)
            {
                Logger.WriteEventLogEntry("ctrlFlow - LoadModel => " + exc.Message, System.Diagnostics.EventLogEntryType.Error);
            }
            finally
            {
                this.flowModel.Refresh();
                this.flowModel.ResumeLayout();
            }
        }

        /// <summary>
        /// Builds full image paths in the form addOnPath\modelCode\file. The result is an empty
        /// list when no rows match and null when an exception is logged.
        /// </summary>
        private List<String> GetAllImages(string pCode, string pModelCode)
        {
            try
            {
                // Doubles single quotes so the value stays a valid Select string literal: O'Neil
                // becomes Code='O''Neil'.
                string oQuery = "Code='" + pCode.Replace("'", "''") + "'";
                List<String> oImages = new List<String>();
                string oImage;
                foreach (DataRow oRecord in mModelImages.Select(oQuery))
                {
                    oImage = addOnPath + @"\" + pModelCode + @"\" + oRecord["U_File"].ToString();
                    oImages.Add(oImage);
                }

                return oImages; ;
            }
            catch (Exception exc)
            {
                Logger.WriteEventLogEntry("ctrlFlow - GetAllImages => " + exc.Message, System.Diagnostics.EventLogEntryType.Error);
                return null;
            }

        }

        /// <summary>
        /// Fills one label per visible property on the card. The label is found by a recursive
        /// search for a child control named with the property's numeric code. The property list is
        /// fetched again for every card. Codes not handled by the switch are ignored. If a control
        /// is missing, the null Text access throws, and the exception reaches LoadModel's catch.
        /// </summary>
        private void LoadModelProperties(ctrlModel pModelControl, DataRow oRecordModels)
        {

            List<TreeProperty> Properties = mPropService.GetVisibleProperties(this.mUser);

            foreach (TreeProperty property in Properties)
            {
                switch (property.PropertyCode)
                {
                    case (int)GlobalEnum.TreeSetupProperties.year:
                        pModelControl.Controls.Find(property.PropertyCode.ToString(), true).SingleOrDefault().Text =
                            language.Ftrans("year") + ": " + oRecordModels["U_YearName"].ToString();
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.season:
                        pModelControl.Controls.Find(property.PropertyCode.ToString(), true).SingleOrDefault().Text =
                            language.Ftrans("season") + ": " + oRecordModels["U_Season"].ToString() + " - " + oRecordModels["SeaDesc"].ToString();
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.collection:
                        pModelControl.Controls.Find(property.PropertyCode.ToString(), true).SingleOrDefault().Text =
                            language.Ftrans("collection") + ": " + oRecordModels["CollName"].ToString();
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.SubCollection:
                        pModelControl.Controls.Find(property.PropertyCode.ToString(), true).SingleOrDefault().Text =
                            language.Ftrans("subcollection") + ": " + oRecordModels["subcoll"].ToString();
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.brand:
                        pModelControl.Controls.Find(property.PropertyCode.ToString(), true).SingleOrDefault().Text =
                            language.Ftrans("brand") + ": " + oRecordModels["BrandName"].ToString();
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.division:
                        pModelControl.Controls.Find(property.PropertyCode.ToString(), true).SingleOrDefault().Text =
                            language.Ftrans("division") + ": " + oRecordModels["U_DivisionName"].ToString();
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.customer:
                        pModelControl.Controls.Find(property.PropertyCode.ToString(), true).SingleOrDefault().Text =
                            language.Ftrans("cardname") + ": " + oRecordModels["U_Customer"].ToString() + " - " + oRecordModels["CustName"].ToString();
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.vendor:
                        pModelControl.Controls.Find(property.PropertyCode.ToString(), true).SingleOrDefault().Text =
                            language.Ftrans("vendor") + ": " + oRecordModels["VendorName"].ToString();
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.designer:
                        pModelControl.Controls.Find(property.PropertyCode.ToString(), true).SingleOrDefault().Text =
                            language.Ftrans("designer") + ": " + oRecordModels["U_DesignerName"].ToString();
                        break;
                    // The Drop prefix is a literal and does not go through Ftrans.
                    case (int)GlobalEnum.TreeSetupProperties.Drop:
                        pModelControl.Controls.Find(property.PropertyCode.ToString(), true).SingleOrDefault().Text =
                            "Drop: " + oRecordModels["U_DropCodeName"].ToString();
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.owner:
                        pModelControl.Controls.Find(property.PropertyCode.ToString(), true).SingleOrDefault().Text =
                            language.Ftrans("owner") + ": " + oRecordModels["U_OwnerName"].ToString();
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.productline:
                        pModelControl.Controls.Find(property.PropertyCode.ToString(), true).SingleOrDefault().Text =
                            language.Ftrans("productline") + ": " + oRecordModels["ProdLineDesc"].ToString();
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.stylegroup:
                        pModelControl.Controls.Find(property.PropertyCode.ToString(), true).SingleOrDefault().Text =
                            language.Ftrans("producgroup") + ": " + oRecordModels["ProdGrpName"].ToString();
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.stylestatus:
                        pModelControl.Controls.Find(property.PropertyCode.ToString(), true).SingleOrDefault().Text =
                            language.Ftrans("status") + ": " + oRecordModels["ModStatus"].ToString();
                        break;
                }
            }
        }

        /// <summary>
        /// Forwards a clicked node and object type to the host. It uses the same abort, reopen and
        /// retry-once pattern as the count call, and a second failure is not caught here.
        /// </summary>
        public void ClickedObject(string prmNode, enLinkArrowObjects laObject)
        {
            try
            {
                pipeProxy.ClickedObject(prmNode, laObject);
            }
            catch
            {
                this.pipeFactory.Abort();
                OpenChannel();
                pipeProxy.ClickedObject(prmNode, laObject);
            }
        }

        /// <summary>
        /// The InstanceContext wraps this control, so the host's callbacks arrive on it. Buffers
        /// and the maximum message size are set to 50,000,000 bytes, and the receive timeout is
        /// five days. Errors are logged and not rethrown, so pipeProxy can be left as it was
        /// before.
        /// </summary>
        private void OpenChannel()
        {
            try
            {
                InstanceContext instanceContext = new InstanceContext(this);
                NetNamedPipeBinding binding = new NetNamedPipeBinding();
                binding.MaxBufferPoolSize = 50000000;
                binding.MaxBufferSize = 50000000;
                binding.MaxReceivedMessageSize = 50000000;
                binding.ReceiveTimeout = new TimeSpan(5, 0, 0, 0);

                pipeFactory = new DuplexChannelFactory<IAXFlowService>(instanceContext,
                                                              binding,
                                                              new EndpointAddress("net.pipe://localhost/ctrlFlowCon" + reader.ReadData()));
                pipeProxy = pipeFactory.CreateChannel();
                // Called right after the channel is created, before any other pipe call.
                pipeProxy.SetCallBackFlow();
            }
            catch (Exception exc)
            {
                Logger.WriteEventLogEntry("ctrlFlow - OpenChannel => " + exc.Message, System.Diagnostics.EventLogEntryType.Error);

            }

        }

        /// <summary>
        /// Standard designer disposal; the base class then disposes the child controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// flowModel fills the whole control and scrolls, so cards that do not fit stay reachable.
        /// </summary>
        private void InitializeComponent()
        {
            this.flowModel = new MyFlowLayout();
            this.SuspendLayout();
            // 
            // flowModel
            // 
            this.flowModel.AutoScroll = true;
            this.flowModel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flowModel.Location = new System.Drawing.Point(0, 0);
            this.flowModel.Name = "flowModel";
            this.flowModel.Size = new System.Drawing.Size(148, 148);
            this.flowModel.TabIndex = 0;
            // 
            // ctrlFlow
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.BackColor = System.Drawing.Color.FromArgb(247, 247, 247);
            this.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.Controls.Add(this.flowModel);
            this.Name = "ctrlFlow";
            this.Size = new System.Drawing.Size(148, 148);
            this.ResumeLayout(false);
        }

    }
}
