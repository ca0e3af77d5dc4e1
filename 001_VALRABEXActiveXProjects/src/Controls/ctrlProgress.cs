/*
 * UserControl that only hosts a ProgressBar filling it, exposed publicly as ctrlPgb.
 */
using System.Windows.Forms;

namespace VALRABEX.ActiveXProjects.Controls
{
    public partial class ctrlProgress : UserControl
    {
        public ctrlProgress()
        {
            InitializeComponent();
        }


    }
}
