/*
 * Shows a WinForms tree of property values read from a database and, when a node is picked, builds
 * a filter fragment and sends it to a local service over a duplex named pipe. The constructor
 * builds the controls and opens the channel. The host then calls SetTreeView, which opens the
 * connection, loads the user's active properties and their nodes, builds the tree level by level,
 * selects the first node and closes the connection. That selection fires AfterSelect, which turns
 * the chosen node and its ancestors into a filter and passes it through the proxy. The field
 * myLevel is the shared depth counter that drives the recursive build.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Runtime.InteropServices;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.Text;
using System.Windows.Forms;
using VALRABEX.ActiveXProjects.Entities;
using VALRABEX.ActiveXProjects.Services;
using VALRABEX.Globals;
using SAPbobsCOM;
using Microsoft.Win32;

namespace VALRABEX.ActiveXProjects
{
    /// <summary>
    /// Exposed to COM as a dual-interface ActiveX control; it also implements the service callback
    /// interface, so the pipe service can call back into this instance.
    /// </summary>
    [ProgId("VALRABEX.ActiveXProjects.ctrlTreeView")]
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[Guid("646577CA-94FB-4F52-85B5-44F9E40006DB")]
	[ComVisible(true)]
    public class ctrlTreeView : UserControl, IAXTreeViewServiceCallBack
	{

        // Proxy
        IAXTreeViewService pipeProxy = null;
        /// <summary>
        /// Kept after the channel is created so AfterSelect can abort it and reopen the channel
        /// when a send fails.
        /// </summary>
        DuplexChannelFactory<IAXTreeViewService> pipeFactory = null;
        /// <summary>
        /// Replaced by SetCompany; until then it holds a default instance.
        /// </summary>
        GlobalCompany sapCompany = new GlobalCompany();
        /// <summary>
        /// ReadData supplies the suffix of the pipe address, so this control and the service must
        /// agree on it.
        /// </summary>
        ReaderService reader = new ReaderService();

        // Datos de la Conexión
        DataBaseConnection mDB;
        /// <summary>
        /// Created anew by each tree load and reused afterwards by QueryNonCategorized, so a tree
        /// must be loaded before the Non Categorized node is used.
        /// </summary>
        PropertiesSevice mPropService;

        List<TreeNode> treeInfo;
        /// <summary>
        /// Only a scratch holder for the node being created in GetNodeCollection; it carries no
        /// state between calls.
        /// </summary>
        TreeNode mChildNode;

        /// <summary>
        /// The current depth during the recursive build: it is reset to 1 per load, raised on entry
        /// to AddNodes and lowered on exit, so it equals the VisualOrder of the nodes being
        /// fetched.
        /// </summary>
        int myLevel;
        /// <summary>
        /// Passed to GetActiveProperties to choose whose active properties are loaded; SetTreeView
        /// sets it before the load.
        /// </summary>
        public string mUser = "";

        private TreeView netTreeView;
        private ImageList imgNodes;
        private IContainer components = null;

        // Constructor
        public ctrlTreeView()
		{
			InitializeComponent();    
            OpenChannel();
        }

        /// <summary>
        /// Builds the duplex named-pipe channel with this control as the callback target; on
        /// failure it only logs, so pipeProxy can stay null.
        /// </summary>
        private void OpenChannel()
        {
            try
            {
                // Wrapping this instance lets the service deliver callback calls to this control.
                InstanceContext mInstanceContext = new InstanceContext(this);
                NetNamedPipeBinding mBinding = new NetNamedPipeBinding();
                mBinding.MaxBufferPoolSize = 5000000;
                mBinding.MaxBufferSize = 500000;
                mBinding.MaxReceivedMessageSize = 500000;
                // A five-day receive timeout keeps an idle channel from being closed while the
                // control sits unused.
                mBinding.ReceiveTimeout = TimeSpan.FromDays(5);
                pipeFactory = new DuplexChannelFactory<IAXTreeViewService>(mInstanceContext, mBinding, new EndpointAddress("net.pipe://localhost/ctrlTreeViewCon" + reader.ReadData()));
                pipeProxy = pipeFactory.CreateChannel();
                // Called right after the channel is created, so the service has the callback
                // before any selection is sent.
                pipeProxy.SetCallBack();
            }
            catch (Exception ex)
            {
                Logger.WriteEventLogEntry("ctrlTreeView - OpenChannel => " + ex.Message, EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Runs during COM registration with the CLSID key path; it adds the Control subkey and the
        /// CodeBase value under InprocServer32.
        /// </summary>
        [ComRegisterFunction]
        public static void RegisterClass(string key)
        {
            // Strip off HKEY_CLASSES_ROOT from the passed key as I don't
            // need it
            StringBuilder sb = new StringBuilder(key);
            sb.Replace("HKEY_CLASSES_ROOT", "");

            // Open the CLSID\{guid} key for write access
            RegistryKey k = Registry.ClassesRoot.OpenSubKey(sb.ToString(), true);

            // And create the 'Control' key -
            // this allows it to show up in the ActiveX control container 
            RegistryKey ctrl = k.CreateSubKey("Control");
            ctrl.Close();

            // Next create the CodeBase entry - needed if not string named and GACced.
            RegistryKey inprocServer32 = k.OpenSubKey("InprocServer32", true);
            // CodeBase records the assembly's location, so COM can load the DLL from its own
            // folder.
            inprocServer32.SetValue("CodeBase", System.Reflection.Assembly.GetExecutingAssembly().CodeBase);
            inprocServer32.Close();

            // Finally close the main key
            k.Close();
        }

        /// <summary>
        /// Runs during COM unregistration and removes the keys that RegisterClass added.
        /// </summary>
        [ComUnregisterFunction]
        public static void UnregisterClass(string key)
        {
            // Again, strip off HKEY_CLASSES_ROOT from the passed key as I don't need it
            StringBuilder sb = new StringBuilder(key);
            sb.Replace("HKEY_CLASSES_ROOT", "");

            // Open HKCR\CLSID\{guid} for write access
            RegistryKey k = Registry.ClassesRoot.OpenSubKey(sb.ToString(), true);

            // Delete the 'Control' key, but don't throw an exception if it does not exist
            k.DeleteSubKey("Control", false);

            // Next open up InprocServer32
            RegistryKey inprocServer32 = k.OpenSubKey("InprocServer32", true);

            // And delete the CodeBase key, again not throwing if missing
            k.DeleteSubKey("CodeBase", false);

            // Finally close the main key
            k.Close();
        }


        #region Eventos
        // [06-09-2013] Permite navegar en el tree y en base a la selección efectua la consulta respectiva.
        private void netTreeView_AfterSelect(object sender, TreeViewEventArgs e)
        { 
            // Starts empty, so the retry in the catch block sends an empty filter if the failure
            // came from building the filter.
            string modelFilter = "";
            try
            { 
                // The Non Categorized root is matched by Name, the name BuiltTree gives it.
                if (netTreeView.SelectedNode.Name == "NonCategorized")
                    modelFilter = QueryNonCategorized();
                else
                    modelFilter = QueryOfNodes(netTreeView.SelectedNode, "");

                pipeProxy.SelectedNode(modelFilter);
            }
            catch (Exception)
            {
                // Any failure, whether from building the filter or from the send, drops the
                // channel, opens a new one and sends once more; a second failure is not caught
                // here.
                pipeFactory.Abort();
                OpenChannel();
                pipeProxy.SelectedNode(modelFilter);
            }
           
        }
        #endregion

        #region Métodos

        /// <summary>
        /// A failed open is only logged; ResourceDB.InstanciateResource still runs and the load
        /// goes on.
        /// </summary>
        private void InitializeDB(string pConn, BoDataServerTypes pServerType)
        {
            mDB = new DataBaseConnection(pConn, pServerType);
            if (!mDB.OpenConnection())
            {
                Logger.WriteEventLogEntry("InitializeDB => " + "La Conexion Falló", EventLogEntryType.Error);
            }
            ResourceDB.InstanciateResource();
        }

        private void CloseConnection()
        {
            mDB.CloseConnection();
        }

        /// <summary>
        /// Entry point for the host; order matters: the user goes in first because the property
        /// load reads it, and the connection opens before loading and closes only after the first
        /// node is selected.
        /// </summary>
        public void SetTreeView(string pConn, BoDataServerTypes pServerType, string pUser, string as_israw = "N")
        { 
            mUser = pUser;
            InitializeDB(pConn, pServerType);
            // Clearing first stops a repeated call from stacking a second copy of the tree under
            // the first.
            netTreeView.Nodes.Clear();
            GetTreeViewList(as_israw);

            if (netTreeView.Nodes.Count > 0)
            {
                // Setting SelectedNode fires AfterSelect at once, so the first filter is sent
                // while the database connection is still open.
                netTreeView.SelectedNode = netTreeView.Nodes[0];
            }

            CloseConnection();
        }

        private List<TreeNode> GetTreeViewList(string as_israw = "N")
        {
            try
            {
                // Replaces the property service on every load; QueryNonCategorized later uses this
                // same instance.
                mPropService = new PropertiesSevice();
                List<entNode> mPropertiesList = LoadAllPropertiesNode(as_israw);
                treeInfo = new List<TreeNode>();
                // Reset to 1 so a new load starts at the top level, whatever state an earlier load
                // left.
                myLevel = 1;
                BuiltTree(mPropertiesList);
            }
            catch (Exception)
            {
                treeInfo = new List<TreeNode>();
            }
            return treeInfo;
        }

        /// <summary>
        /// Adds a root for every level-1 node, fills each with its subtree through AddNodes, then
        /// appends the Non Categorized root last.
        /// </summary>
        private void BuiltTree(List<entNode> pPropertiesList)
        {
            try
            {
                // Crear Nodos padres
                TreeNode[] myFatherNodeCol = GetNodeCollection(myLevel, pPropertiesList);

                // Cargar Nodos x Nivel
                foreach (TreeNode pfather in myFatherNodeCol)
                {
                    AddNodes(pfather, pPropertiesList);
                    netTreeView.Nodes.Add(pfather);
                }

                // Added even when no properties load, so the tree never ends up empty; an
                // exception earlier in the loop skips it.
                netTreeView.Nodes.Add((new TreeNode() { Name = "NonCategorized", Text = "Non Categorized" }));
            }
            catch (Exception e)
            {
                Logger.WriteEventLogEntry("ctrlTreeview - BuiltTree => " + e.Message, EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Gives pfather a fresh copy of every node one level deeper, then recurses into each copy;
        /// recursion stops at the first level with no nodes. Example: with 2 nodes at level 1 and 3
        /// at level 2, each root gets 3 children, giving 6 child nodes in total.
        /// </summary>
        private void AddNodes(TreeNode pfather, List<entNode> pPropertiesList)
        {
            myLevel++;

            TreeNode[] myChildJointNodeCol = GetNodeCollection(myLevel, pPropertiesList);
            foreach (TreeNode pChild in myChildJointNodeCol)
            {
                AddNodes(pChild, pPropertiesList);
                // Each child is built by its own GetNodeCollection call, so no TreeNode instance
                // is added under two parents.
                pfather.Nodes.Add(pChild);
            }

            // Restoring the depth lets the next sibling fetch the same level again.
            myLevel--;
 
        }

        /// <summary>
        /// Makes new TreeNode objects for every entry whose VisualOrder equals pLevel, in list
        /// order; on error it returns the nodes made so far.
        /// </summary>
        private TreeNode[] GetNodeCollection(int pLevel, List<entNode> pPropertiesList)
        {
            List<TreeNode> myChildJointNodeCol = new List<TreeNode>();

            try
            {
                foreach (entNode child in pPropertiesList.Where(c => c.VisualOrder == pLevel))
                {
                    // Name holds the value that QueryOfNodes formats into the filter; Tag holds
                    // the node type that picks which filter template applies.
                    mChildNode = new TreeNode() { Name = child.PropertyCode, Text = child.Name, Tag = child.NodeType };
                    myChildJointNodeCol.Add(mChildNode);
                }
            }
            catch (Exception e)
            {
                Logger.WriteEventLogEntry("ctrlTreeview - GetNodeCollection => " + e.Message, EventLogEntryType.Error);
            }

            return myChildJointNodeCol.ToArray();
        }

        /// <summary>
        /// Collects the nodes of all active properties into one flat list; on error it returns what
        /// it has gathered so far.
        /// </summary>
        private List<entNode> LoadAllPropertiesNode(string as_israw = "N")
        {
            List<entNode> mPropertiesList = new List<entNode>();

            try
            {
                int interator = 0;
                foreach (TreeProperty myProperty in mPropService.GetActiveProperties(this.mUser, as_israw))
                {
                    // Counts properties from 1 in the order the service returns them, and passes
                    // that count as the level, so the first property becomes the top tier.
                    interator++;
                    foreach (entNode mPNode in mPropService.GetAllNodeList(myProperty.PropertyCode, interator, as_israw))
                    {
                        mPropertiesList.Add(mPNode);
                    }
                }
            }
            catch (Exception e)
            {
                Logger.WriteEventLogEntry("LoadAllPropertiesNode => " + e.Message, EventLogEntryType.Error);
            }

            return mPropertiesList;
        }

        /// <summary>
        /// Builds the filter from the node up to the root, joining each level's fragment with AND.
        /// Example: season S1 under year 2013 gives the season fragment for S1, then AND, then the
        /// year fragment for 2013.
        /// </summary>
        private string QueryOfNodes(TreeNode prmNode, string modelFilter)
        {
  
            // The raw-type check comes before the switch; a tag that matches no case leaves
            // modelFilter as it was passed in.
            if (Convert.ToInt32(prmNode.Tag) == (int)GlobalEnum.TreeSetupPropertiesRaw.RawType)
                modelFilter = string.Format(ResourceDB.GetQuery("WhereQTRawType"), prmNode.Name);
            else switch (Convert.ToInt32(prmNode.Tag))
                {
                    case (int)GlobalEnum.TreeSetupProperties.year:
                        modelFilter = string.Format(ResourceDB.GetQuery("WhereQTYear"), prmNode.Name);
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.season:
                        modelFilter = string.Format(ResourceDB.GetQuery("WhereQTSeason"), prmNode.Name);
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.collection:
                        modelFilter = string.Format(ResourceDB.GetQuery("WhereQTCol"), prmNode.Name);
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.SubCollection:
                        modelFilter = string.Format(ResourceDB.GetQuery("WhereQTSubCol"), prmNode.Name);
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.brand:
                        modelFilter = string.Format(ResourceDB.GetQuery("WhereQTBrand"), prmNode.Name);
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.division:
                        modelFilter = string.Format(ResourceDB.GetQuery("WhereQTDiv"), prmNode.Name);
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.customer:
                        modelFilter = string.Format(ResourceDB.GetQuery("WhereQTCustomer"), prmNode.Name);
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.vendor:
                        modelFilter = string.Format(ResourceDB.GetQuery("WhereQTVendor"), prmNode.Name);
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.designer:
                        modelFilter = string.Format(ResourceDB.GetQuery("WhereQTDesigner"), prmNode.Name);
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.Drop:
                        modelFilter = string.Format(ResourceDB.GetQuery("WhereQTDrop"), prmNode.Name);
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.owner:
                        modelFilter = string.Format(ResourceDB.GetQuery("WhereQTOwner"), prmNode.Name);
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.productline:
                        modelFilter = string.Format(ResourceDB.GetQuery("WhereQTProdLine"), prmNode.Name);
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.stylegroup:
                        modelFilter = string.Format(ResourceDB.GetQuery("WhereQTModGroup"), prmNode.Name);
                        break;
                    case (int)GlobalEnum.TreeSetupProperties.stylestatus:
                        modelFilter = string.Format(ResourceDB.GetQuery("WhereQTModStatus"), prmNode.Name);
                        break;
                }

            // Si es padre
            if (prmNode.Parent == null)
                return modelFilter;
            else
                return modelFilter + " AND " + QueryOfNodes(prmNode.Parent, modelFilter);

        }
   
        /// <summary>
        /// Joins one NON fragment per active property with AND, in the order the service returns
        /// them; any property code without its own case uses the raw-type fragment.
        /// </summary>
        private string QueryNonCategorized() 
        {
            bool firstCampo = true;
            string myMainQuery = string.Empty;
             
            try
            {
                foreach (TreeProperty myProperty in mPropService.GetActiveProperties(this.mUser, "N"))
                {
                    // The flag keeps AND from coming before the first fragment, so three
                    // properties give A AND B AND C.
                    if (firstCampo)
                        firstCampo = false;
                    else
                        myMainQuery = myMainQuery + " AND ";

                    switch (myProperty.PropertyCode)
                    {
                        case (int)GlobalEnum.TreeSetupProperties.year:
                            myMainQuery = myMainQuery + string.Format(ResourceDB.GetQuery("WhereQTYearNON"));
                            break;
                        case (int)GlobalEnum.TreeSetupProperties.season:
                            myMainQuery = myMainQuery + string.Format(ResourceDB.GetQuery("WhereQTSeasonNON"));
                            break;
                        case (int)GlobalEnum.TreeSetupProperties.collection:
                            myMainQuery = myMainQuery + string.Format(ResourceDB.GetQuery("WhereQTColNON"));
                            break;
                        case (int)GlobalEnum.TreeSetupProperties.SubCollection:
                            myMainQuery = myMainQuery + string.Format(ResourceDB.GetQuery("WhereQTSubColNON"));
                            break;
                        case (int)GlobalEnum.TreeSetupProperties.brand:
                            myMainQuery = myMainQuery + string.Format(ResourceDB.GetQuery("WhereQTBrandNON"));
                            break;
                        case (int)GlobalEnum.TreeSetupProperties.division:
                            myMainQuery = myMainQuery + string.Format(ResourceDB.GetQuery("WhereQTDivNON"));
                            break;
                        case (int)GlobalEnum.TreeSetupProperties.customer:
                            myMainQuery = myMainQuery + string.Format(ResourceDB.GetQuery("WhereQTCustomerNON"));
                            break;
                        case (int)GlobalEnum.TreeSetupProperties.vendor:
                            myMainQuery = myMainQuery + string.Format(ResourceDB.GetQuery("WhereQTVendorNON"));
                            break;
                        case (int)GlobalEnum.TreeSetupProperties.designer:
                            myMainQuery = myMainQuery + string.Format(ResourceDB.GetQuery("WhereQTDesignerNON"));
                            break;
                        case (int)GlobalEnum.TreeSetupProperties.Drop:
                            myMainQuery = myMainQuery + string.Format(ResourceDB.GetQuery("WhereQTDropNON"));
                            break;
                        case (int)GlobalEnum.TreeSetupProperties.owner:
                            myMainQuery = myMainQuery + string.Format(ResourceDB.GetQuery("WhereQTOwnerNON"));
                            break;
                        case (int)GlobalEnum.TreeSetupProperties.productline:
                            myMainQuery = myMainQuery + string.Format(ResourceDB.GetQuery("WhereQTProdLineNON"));
                            break;
                        case (int)GlobalEnum.TreeSetupProperties.stylegroup:
                            myMainQuery = myMainQuery + string.Format(ResourceDB.GetQuery("WhereQTModGroupNON"));
                            break;
                        case (int)GlobalEnum.TreeSetupProperties.stylestatus:
                            myMainQuery = myMainQuery + string.Format(ResourceDB.GetQuery("WhereQTModStatusNON"));
                            break;
                        default:
                            myMainQuery = myMainQuery + string.Format(ResourceDB.GetQuery("WhereQTRawTypeNON"));
                            break;
                    }
                }
            }
            catch(Exception)
            {
                // On any error the filter falls back to an empty string rather than a part-built
                // one.
                myMainQuery = "";
            }

            return myMainQuery;
        }

  
        #endregion

        /// <summary>
        /// Replaces the GlobalCompany object created when the field was set.
        /// </summary>
        public void SetCompany(GlobalCompany pSAPCompany)
        {
            sapCompany = pSAPCompany;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the tree control and its image list and hooks AfterSelect; image 0 marks
        /// unselected nodes and image 1 the selected one.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(ctrlTreeView));
            this.netTreeView = new TreeView();
            this.imgNodes = new ImageList(this.components);
            this.SuspendLayout();
            // 
            // netTreeView
            // 
            this.netTreeView.Dock = DockStyle.Fill;
            this.netTreeView.Font = new Font("Microsoft Sans Serif", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.netTreeView.ImageIndex = 0;
            this.netTreeView.ImageList = this.imgNodes;
            this.netTreeView.Location = new Point(0, 0);
            this.netTreeView.Name = "netTreeView";
            this.netTreeView.SelectedImageIndex = 1;
            this.netTreeView.Size = new Size(0, 0);
            this.netTreeView.TabIndex = 0;
            this.netTreeView.AfterSelect += new TreeViewEventHandler(this.netTreeView_AfterSelect);
            // 
            // imgNodes
            // 
            this.imgNodes.ImageStream = ((ImageListStreamer)(resources.GetObject("imgNodes.ImageStream")));
            this.imgNodes.TransparentColor = Color.Transparent;
            this.imgNodes.Images.SetKeyName(0, "IconoApparel.png");
            this.imgNodes.Images.SetKeyName(1, "SelectedIconoApparel.png");
            // 
            // ctrlTreeView
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            this.Controls.Add(this.netTreeView);
            this.Name = "ctrlTreeView";
            this.Size = new Size(0, 0);
            this.ResumeLayout(false);
        }
            
	}
	
}

namespace VALRABEX.ActiveXProjects.Controls
{
    /// <summary>
    /// A flow panel whose ScrollToControl returns the current AutoScrollPosition, so the panel
    /// keeps its scroll position instead of scrolling to bring a focused child into view.
    /// </summary>
    public class MyFlowLayout : FlowLayoutPanel
    {
        protected override Point ScrollToControl(Control PobjActiveControl)
        {
            return this.AutoScrollPosition;
        }
    }
}
