/*
 * Holds a document's text content and an integer index, with a content type that falls back to
 * "xml" when unset.
 */
using System;

namespace GalraNo.Interfaces.QueueManager.Contracts.IREM
{
    public class HieDocument
    {
        string contentType;

        #region constructor

        public HieDocument()
        {
            this.Content = string.Empty;
            this.Index = 0;
            this.contentType = string.Empty;
        }
        #endregion

        #region Properties

        public string Content { get; set; }
        public int Index { get; set; }
        
        public string ContentType
        {
            get
            {
                // A null or empty stored type reads back as "xml", so setting "" or null cannot
                // make the property empty.
                if (!String.IsNullOrEmpty(contentType))
                    return contentType;
                else
                    return "xml";
            }
            set
            {
                contentType = value;
            }
        }
        #endregion Properties


    }
}
