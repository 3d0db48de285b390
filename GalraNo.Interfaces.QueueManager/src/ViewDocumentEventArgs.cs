/*
 * Event data carrying the index of a document to view. The index is settable, so a handler can
 * change it after the event is raised.
 */
using System;

namespace GalraNo.Interfaces.QueueManager
{
    public class ViewDocumentEventArgs : EventArgs
    {
        int documentIndex;

        public ViewDocumentEventArgs(int theDocumentIndex)
        {
            documentIndex = theDocumentIndex;
        }

        public int DocumentIndex
        {
            get
            {
                return documentIndex;
            }

            set
            {
                documentIndex = value;
            }
        }
    }
}
