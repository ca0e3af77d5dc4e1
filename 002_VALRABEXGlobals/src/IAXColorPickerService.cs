/*
 * WCF duplex contract that requires a session: clients send one-way calls with a picked color as
 * separate alpha, red, green and blue ints, and the service can call RunCtrlDialogPicker back on
 * the client.
 */
using System.ServiceModel;

namespace VALRABEX.Globals
{
    [ServiceContract(SessionMode = SessionMode.Required,
       CallbackContract = typeof(IAXColorPickerServiceCallback))]
    public interface IAXColorPickerService
    {
        [OperationContract(IsOneWay = true)]
        void SetCallBackColorPicker();

        [OperationContract(IsOneWay = true)]
        void ClickedObject(int alpha, int red, int green, int blue);
    }

    public interface IAXColorPickerServiceCallback
    {
        [OperationContract(IsOneWay = true)]
        void RunCtrlDialogPicker();
    }
}
