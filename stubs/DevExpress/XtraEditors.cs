// Stand-in for the DevExpress editors (DevExpress.XtraEditors): the repository items that 001 sets
// as the tree grid's memo and picture column editors. They hold settings only; the stand-in
// TreeList draws text and pictures by itself.
using System.ComponentModel;

namespace DevExpress.XtraEditors.Repository
{
    public class RepositoryItem : Component, ISupportInitialize
    {
        public string Name { get; set; }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }

    public class RepositoryItemPictureEdit : RepositoryItem
    {
        public bool AllowFocused { get; set; } = true;
        public DevExpress.XtraEditors.Controls.PictureSizeMode SizeMode { get; set; }
    }

    public class RepositoryItemMemoEdit : RepositoryItem
    {
    }
}

namespace DevExpress.XtraEditors.Controls
{
    public enum PictureSizeMode { Clip, Stretch, Zoom, StretchHorizontal, StretchVertical, Squeeze }
}
