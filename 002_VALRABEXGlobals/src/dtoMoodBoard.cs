 

/*
 * Picture-and-description pair exchanged in lists by the drag-and-drop contracts.
 */
namespace VALRABEX.Globals
{
    public class dtoMoodBoard
    {
        public string Picture;
        public string Description;
    }
}
