/*
 * A plain data holder for one node, exposing five values through get/set properties over private
 * fields with no checks or side effects.
 */
namespace VALRABEX.ActiveXProjects.Entities
{
    /// <summary>
    /// There is no constructor, so a new instance starts with null strings and zero integers until
    /// callers set them.
    /// </summary>
    public class entNode
    {
        #region Properties (5)

        public string PropertyCode
        {
            get { return _PropertyCode; }
            set { _PropertyCode = value; }
        }
        public string Name
        {
            get { return _Name; }
            set { _Name = value; }
        }
        public string TableName
        {
            get { return _TableName; }
            set { _TableName = value; }
        }
        /// <summary>
        /// Any integer is accepted, and nothing here sorts nodes or checks that values are unique.
        /// </summary>
        public int VisualOrder
        {
            get { return _VisualOrder; }
            set { _VisualOrder = value; }
        }
        public int NodeType
        {
            get { return _NodeType; }
            set { _NodeType = value; }
        }

        #endregion Properties
        #region Fields (5) 

        // Private Fields (5) 

        private string _PropertyCode;
        private string _Name;
        private string _TableName;
        private int _VisualOrder;
        private int _NodeType;

        #endregion Fields
    }
}
