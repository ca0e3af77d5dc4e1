/*
 * WCF duplex contract for exchanging mood-board images as lists of dtoMoodBoard; sessions are
 * allowed but not required, unlike the other service contracts in this namespace.
 */
using System.Collections.Generic;
using System.ServiceModel;

namespace VALRABEX.Globals
{
    [ServiceContract(SessionMode = SessionMode.Allowed,
                 CallbackContract = typeof(IAXDragDropServiceCallBack))]

    public interface IAXDragDropService
    {

        [OperationContract(IsOneWay = true)]
        void SelectedDDImages(List<dtoMoodBoard> SelectedMoodBoards);

        [OperationContract(IsOneWay = true)]
        void SetCallBackDD();
    }

    /// <summary>
    /// Every callback operation is one-way, so the service does not wait for the client to finish
    /// handling an image path or list.
    /// </summary>
    public interface IAXDragDropServiceCallBack
    {
        [OperationContract(IsOneWay = true)]
        void SetImagePath(string Path);

        [OperationContract(IsOneWay = true)]
        void GetMoodImages();

        [OperationContract(IsOneWay = true)]
        void SetMoodImages(List<dtoMoodBoard> moodObjects);
    }
}
