/*
 * WCF duplex contract that requires a session: the client calls SetCallBackGantt one-way, and the
 * callback can push a list of PlanningAps rows plus connection string, SAP server type, user and
 * language.
 */
using System.Collections.Generic;
using System.ServiceModel;
using SAPbobsCOM;

namespace VALRABEX.Globals
{
    [ServiceContract(SessionMode = SessionMode.Required,
               CallbackContract = typeof(IAXGanttServiceCallBack))]
    public interface IAXGanttService
    {

        [OperationContract(IsOneWay = true)]
        void SetCallBackGantt();
    }

    public interface IAXGanttServiceCallBack
    {
        [OperationContract(IsOneWay = true)]
        void GanntProdOrder(List<PlanningAps> pList, string pConn, BoDataServerTypes pServerType, string pUser, int pLanguaje);

    }
}
