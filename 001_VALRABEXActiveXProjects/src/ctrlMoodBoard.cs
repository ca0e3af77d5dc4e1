/*
 * Bordered 200 x 250 tile with a zoomed picture above a multiline comment box; both accept drops,
 * and SetPicture loads an image file, letting load errors propagate.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;

namespace VALRABEX.ActiveXProjects
{
    public partial class ctrlMoodBoard : UserControl
    {
        // Constructor
        public ctrlMoodBoard()
        {
            InitializeComponent();
            pcb1.AllowDrop = true;
            txtComment.AllowDrop = true;            
        }
        public bool SetPicture(string prmPicturePath)
        {
            pcb1.Image = Image.FromFile(prmPicturePath);
            return true;
        }

    }
}
