/*
 * Starts the app by running Form1's message loop on an STA thread.
 */
using System;
using System.Windows.Forms;

namespace VALRABEX.ActiveXProjects
{
    public static class Class1
    {
        [STAThread]
        public static void Main()
        {
            Application.Run(new Form1());
        }
    }

}
