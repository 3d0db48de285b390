using GalraNo.Interfaces.QueueManager.Contracts.Documents;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;

namespace GalraNo.Interfaces.QueueManager.Documents
{
    /// <summary>
    /// Holds a viewable Rosetta document. 
    /// </summary>
    public class ViewableRosettaDocument : IViewableDocument
    {
        /// <summary>
        /// The document
        /// </summary>
        private Document document;

        /// <summary>
        /// Initializes a new instance of the <see cref="ViewableRosettaDocument"/> class.
        /// </summary>
        /// <param name="rosettaDocument">The rosetta document.</param>
        public ViewableRosettaDocument(Document rosettaDocument)
        {
            // The wrapped document is stored as given; each property reads through to it, so a
            // null document only fails when a property is read.
            this.document = rosettaDocument;
        }

        #region implementation of IViewableDocument        
        
        /// <summary>
        /// Gets the type of the file.
        /// </summary>
        /// <value>
        /// The type of the file.
        /// </value>
        public FileType FileType
        {
            // The file type and extension are both worked out from the content type by the same
            // helper used for HIE documents.
            get { return ContentTypeHelper.GetFileType(this.document.ContentType); }
        }

        /// <summary>
        /// Gets the content.
        /// </summary>
        /// <value>
        /// The content.
        /// </value>
        public string Content
        {
            // Content is passed through as stored, without being decoded here.
            get { return this.document.Content; }
        }

        /// <summary>
        /// Gets the index.
        /// </summary>
        /// <value>
        /// The index.
        /// </value>
        public int Index
        {
            get { return this.document.Index; }
        }

        /// <summary>
        /// Gets the file extension.
        /// </summary>
        /// <value>
        /// The file extension.
        /// </value>
        public string FileExtension
        {
            get { return ContentTypeHelper.GetFileExtension(this.document.ContentType); }
        }
        #endregion
    }
}
