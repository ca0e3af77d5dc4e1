/*
 * WCF duplex contract that requires a session for a style flow view: the client reports a clicked
 * node with the linked object chosen and a page count, and the service pushes model queries and
 * data-load requests carrying a connection string, SAP server type and user.
 */
using System;
using System.ServiceModel;
using SAPbobsCOM;

namespace VALRABEX.Globals
{
    /// <summary>
    /// Explicit values from 0 to 3, so 0, Model, is also the default for an unset field of this
    /// type.
    /// </summary>
    public enum enLinkArrowObjects
    {
        Model = 0,
        DocumentList = 1,
        CriticalPathOverview = 2,
        TechPack = 3
    }

    [ServiceContract(SessionMode = SessionMode.Required,
               CallbackContract = typeof(IAXFlowServiceCallBack))]
    public interface IAXFlowService
    {
        [OperationContract(IsOneWay = true)]
        void SetCallBackFlow();

        [OperationContract(IsOneWay = true)]
        void ClickedObject(string prmNode, enLinkArrowObjects laObject);

        [OperationContract(IsOneWay = true)]
        void GetModelsCount(int pPageCount);
     
    }

    public interface IAXFlowServiceCallBack
    {
        /// <summary>
        /// pSkip and pTake default to 0 when a C# caller omits them; pSetCount travels as a
        /// separate flag beside the query string.
        /// </summary>
        [OperationContract(IsOneWay = true)]
        void SetModel(string pQueryString, Boolean pSetCount, int pSkip = 0, int pTake = 0);

        /// <summary>
        /// israw is a string, not a bool; the tree view callback uses "N" as its default for the
        /// same parameter name.
        /// </summary>
        [OperationContract(IsOneWay = true)]
        void LoadAllDataModel(string pConn, BoDataServerTypes pServerType, string pUser, int pLanguaje, string owner, string israw);

        [OperationContract(IsOneWay = true)]
        void LoadAllDataModelMyStyles(string pConn, BoDataServerTypes pServerType, string pUser, int pLanguaje, string israw);
 
    }

   
}
