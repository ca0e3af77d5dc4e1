/*
 * Wraps one open-file, one save-file and one folder dialog, all created in the constructor and
 * kept for the object's lifetime, so names, filters and directories set through the properties
 * carry over between showings. Each Get method uses the current foreground window as owner and
 * shows its dialog modally. On any result other than OK, that method clears the dialog's name or
 * path to an empty string. Callers set properties, call a Get method, then read the matching name
 * property, where empty means no choice was made.
 */
using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;


public class GetFileNameClass
{   
    OpenFileDialog _oOpenDialog;
    SaveFileDialog _oSaveDialog;
    FolderBrowserDialog _oFolderDialog;

    /// <summary>
    /// The import has its own managed name so the wrapper below can catch a missing library or
    /// function.
    /// </summary>
    [DllImport("user32.dll", EntryPoint = "GetForegroundWindow")]
    private static extern IntPtr GetForegroundWindowNative();

    /// <summary>
    /// Where user32.dll or its function is missing (Mono on Linux) the handle is zero and the
    /// dialogs open unowned.
    /// </summary>
    private static IntPtr GetForegroundWindow()
    {
        // DllNotFoundException and EntryPointNotFoundException both derive from TypeLoadException,
        // so this one catch covers either a missing library or a missing function.
        try
        {
            return GetForegroundWindowNative();
        }
        catch (TypeLoadException)
        {
            return IntPtr.Zero;
        }
    }

    /// <summary>
    /// Set before OpenGetFileName to preselect a name; afterwards it holds the chosen path, or an
    /// empty string.
    /// </summary>
    public string OpenFileName
    {
        get { return _oOpenDialog.FileName; }
        set { _oOpenDialog.FileName = value; }
    }
    public string OpenFilter
    {
        get { return _oOpenDialog.Filter; }
        set { _oOpenDialog.Filter = value; }
    }
    
    public string OpenInitialDirectory
    {
        get { return _oOpenDialog.InitialDirectory; }
        set { _oOpenDialog.InitialDirectory = value; }
    }

    public string SaveFileName
    {
        get { return _oSaveDialog.FileName; }
        set { _oSaveDialog.FileName = value; }
    }

    /// <summary>
    /// Filter uses the WinForms pipe-separated "label|pattern" pairs; a value with an odd number of
    /// segments makes the setter throw ArgumentException.
    /// </summary>
    public string SaveFilter
    {
        get { return _oSaveDialog.Filter; }
        set { _oSaveDialog.Filter = value; }
    }
    
    public string SaveInitialDirectory
    {
        get { return _oSaveDialog.InitialDirectory; }
        set { _oSaveDialog.InitialDirectory = value; }
    }

    public string FolderSelectedName
    {
        get { return _oFolderDialog.SelectedPath; }
        set { _oFolderDialog.SelectedPath = value; }
    }

    public GetFileNameClass()
    {        
        _oOpenDialog = new OpenFileDialog();
        _oSaveDialog = new SaveFileDialog();
        _oFolderDialog = new FolderBrowserDialog();
    }

    public void FolderGetName()
    {
        IntPtr foregroundWindow = GetForegroundWindow();
        WindowWrapper foregroundWindowWrapper = new WindowWrapper(foregroundWindow);
        if (_oFolderDialog.ShowDialog(foregroundWindowWrapper) != DialogResult.OK)
            _oFolderDialog.SelectedPath = String.Empty;

        
        foregroundWindowWrapper = null;
    }
    
	public void OpenGetFileName()
	{
        IntPtr foregroundWindow = GetForegroundWindow();
        WindowWrapper foregroundWindowWrapper = new WindowWrapper(foregroundWindow);      
        if (_oOpenDialog.ShowDialog(foregroundWindowWrapper) != DialogResult.OK)
            _oOpenDialog.FileName = String.Empty;

        foregroundWindowWrapper = null;
    }

    public void SaveGetFileName()
    {
        IntPtr foregroundWindow = GetForegroundWindow();
        WindowWrapper foregroundWindowWrapper = new WindowWrapper(foregroundWindow);
        if (_oSaveDialog.ShowDialog(foregroundWindowWrapper) != DialogResult.OK)
            _oSaveDialog.FileName = String.Empty;

        foregroundWindowWrapper = null;
    }
}
