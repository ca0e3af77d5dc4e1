/*
 * Observer contract: Subject calls Update on each registered observer, in registration order.
 */
namespace VALRABEX.Globals
{
    public interface Observer
    {
        void Update();
    }

}
