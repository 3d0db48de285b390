namespace GalraNo.SureScripts.Plugins.Import
{
    /// <summary>The import worker as its queue runs it: one download-and-import pass.</summary>
    public interface ISS_Import_Message
    {
        int DownloadData();
    }
}
