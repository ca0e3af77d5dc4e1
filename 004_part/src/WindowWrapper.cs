/*
 * Presents a raw window handle as an IWin32Window so it can own WinForms dialogs.
 */
using System;
using System.Windows.Forms;

public class WindowWrapper : IWin32Window
{
    private IntPtr _hwnd;
    public WindowWrapper(IntPtr handle) { _hwnd = handle; }
    public virtual IntPtr Handle { get { return _hwnd; } }

}
