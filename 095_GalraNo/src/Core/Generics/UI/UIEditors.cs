using System.Windows.Forms.Design;

namespace GalraNo.Core.Generics
{
    /// <summary>The property grid's folder picker for the settings that name a folder.</summary>
    public class UIFolderNameEditor : FolderNameEditor
    {
    }

    /// <summary>The property grid's file picker for the settings that name a file.</summary>
    public class UIFilenameEditor : FileNameEditor
    {
    }
}
