using System;
using GalraNo.Interfaces.QueueManager.Contracts.Documents;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;

namespace GalraNo.Interfaces.QueueManager.Documents
{
    /// <summary>
    /// Holds a viewable HIE document. 
    /// </summary>
    public class ViewableHieDocument : IViewableDocument
    {
        #region private variables
        /// <summary>
        /// The document
        /// </summary>
        private HieDocument document;
        #endregion

        #region constructors
        /// <summary>
        /// Initializes a new instance of the <see cref="ViewableHieDocument"/> class.
        /// </summary>
        /// <param name="document">The document.</param>
        public ViewableHieDocument(HieDocument document)
        {
            // The wrapped document is stored as given; each property reads through to it, so a
            // null document only fails when a property is read.
            this.document = document;
        }
        #endregion
        #region implementation of IViewableDocument        
        /// <summary>
        /// Gets the type of the file.
        /// </summary>
        /// <value>
        /// The type of the file.
        /// </value>
        public Contracts.Documents.FileType FileType
        {
            // The file type and extension are both worked out from the document's content type, so
            // the two stay consistent with each other.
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
            get { return ContentTypeHelper.GetFileExtension(document.ContentType); }
        }
        #endregion
    }
}
