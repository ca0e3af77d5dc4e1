/*
 * WCF duplex contract that requires a session: the client sends the selected node as a string, and
 * the callback receives a connection string, SAP server type and user.
 */
using System.ServiceModel;
using SAPbobsCOM;

namespace VALRABEX.Globals
{
    [ServiceContract(SessionMode = SessionMode.Required,
                   CallbackContract = typeof(IAXTreeViewServiceCallBack))]
    public interface IAXTreeViewService
    {
        [OperationContract(IsOneWay = true)]
        void SelectedNode(string prmNode);

        [OperationContract(IsOneWay = true)]
        void SetCallBack();
    }

    public interface IAXTreeViewServiceCallBack
    {
        /// <summary>
        /// israw takes "N" when a C# caller leaves it out.
        /// </summary>
        [OperationContract(IsOneWay = true)]
        void SetTreeView(string pConn, BoDataServerTypes pServerType, string pUser, string israw = "N");
    }
}
