namespace GalraNo.Interfaces.QueueManager.Contracts.Documents
{
    /// <summary>
    /// Document to be viewed in the lab details form
    /// </summary>
    public interface IViewableDocument
    {
        /// <summary>
        /// Format of Content, used to choose how the document is shown in the lab details form.
        /// </summary>
        FileType FileType { get; }

        /// <summary>
        /// Content of the document
        /// </summary>
        string Content { get; }

        /// <summary>
        /// Index number
        /// </summary>
        int Index { get; }

        /// <summary>
        /// The file extension of the document for output
        /// </summary>
        string FileExtension { get; }
    }
}
