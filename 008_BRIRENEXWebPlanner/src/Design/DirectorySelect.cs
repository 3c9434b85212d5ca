/*
 * Wraps the folder browser nested in FolderNameEditor as a standalone picker. ShowDialog opens it
 * at the desktop with the current Description, then ReturnPath holds the chosen folder after OK or
 * an empty string otherwise.
 */
using System.Windows.Forms;
using System.Windows.Forms.Design; 

namespace BRIRENEX.WebPlanner.Design
{
  public class DirectorySelect : FolderNameEditor
  {
    /// <summary>
    /// Copied into the browser on every RunDialog call, so a change takes effect at the next
    /// ShowDialog.
    /// </summary>
    string _description = "Select folder";
    System.Windows.Forms.Design.FolderNameEditor.FolderBrowser folderBrowser = 
      new System.Windows.Forms.Design.FolderNameEditor.FolderBrowser(); 
    /// <summary>
    /// Stays empty until a dialog ends with OK.
    /// </summary>
    string _returnPath = string.Empty;

    public string Description 
    {
      get
      {
        return _description;
      }
      set
      {
        _description = value;
      }
    }

    public string ReturnPath
    {
      get
      {
        return _returnPath;
      }
    }

    protected DialogResult RunDialog()
    {
      folderBrowser.Description = _description; 
      folderBrowser.StartLocation = FolderNameEditor.FolderBrowserFolder.Desktop; 

      return folderBrowser.ShowDialog(); 
    }

    public DialogResult ShowDialog()
    {
      DialogResult dr = RunDialog();      

      // Any result other than OK clears the path, so a cancelled dialog never leaves an earlier
      // selection in ReturnPath.
      if (dr == DialogResult.OK)
        _returnPath = folderBrowser.DirectoryPath;
      else
        _returnPath = string.Empty;

      return dr;
    }
  }//*** end class ***
}//*** end namespace ***
