/*
 * WCF duplex contract that requires a session; SetCallBackModel carries no payload, and the
 * callback delivers style data as a list of dtoModel records.
 */
using System.Collections.Generic;
using System.ServiceModel;

namespace VALRABEX.Globals
{
    [ServiceContract(SessionMode = SessionMode.Required,
                 CallbackContract = typeof(IAXModelServiceCallBack))]
    public interface IAXModelService
    {
        [OperationContract(IsOneWay = true)]
        void SetCallBackModel();
    }



    public interface IAXModelServiceCallBack
    {
        [OperationContract(IsOneWay = true)]
        void SetModel(List<dtoModel> ModelInfo);

    }
}
