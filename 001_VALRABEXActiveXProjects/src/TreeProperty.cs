namespace VALRABEX.ActiveXProjects
{
    /// <summary>
    /// One style property (season = 1 ... subcollection = 14, raw type = 15) of a user's tree and
    /// style cards: its place among the tree levels, and whether the cards show it.
    /// </summary>
    public class TreeProperty
    {
        public int PropertyCode { get; set; }
        public int VisualOrder { get; set; }
        public bool IsActive { get; set; }
    }
}
