/*
 * Picks a viewer facade for a document by its FileType. Image formats, including PDF, go to the
 * imaging facade, RTF to the rich text facade, and Word to the temp-file facade. ASCII and URL go
 * to the plain text editor, and XML goes to the browser facade that applies the injected
 * transform. Unknown or any other value gets the error facade.
 */
using System;

using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.Contracts.Documents;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Documents;
using GalraNo.Interfaces.QueueManager.Contracts.Xml;
using GalraNo.Interfaces.QueueManager.Xml;


namespace GalraNo.Interfaces.QueueManager.UI.Documents
{
    public class ViewableDocumentFacadeFactory : IViewableDocumentFacadeFactory
    {
        private ICoreLogger logger;
        private ITransformLoader transformLoader;

        /// <summary>
        /// Without a loader argument, this uses a resource-based transform loader for the named
        /// stylesheet.
        /// </summary>
        public ViewableDocumentFacadeFactory( ICoreLogger theLogger)
            : this( theLogger, new TransformResourceLoader( "GalraNo.Interfaces.Common.StyleSheet.CDA_NGMU2.xsl")) {}

        public ViewableDocumentFacadeFactory( ICoreLogger theLogger, ITransformLoader theTransformLoader)
        {
            if (theLogger == null)
                throw new ArgumentNullException("ILogger");

            if (theTransformLoader == null)
                throw new ArgumentNullException("ITransformLoader");

            logger = theLogger;
            transformLoader = theTransformLoader;
        }

        #region IViewableDocumentFactory Members

        public IViewableDocumentFacade Create( IViewableDocument document)
        {
            try
            {
                // A null document throws here. That exception, and any exception from a facade
                // constructor, is logged below and turned into an error facade instead of reaching
                // the caller.
                switch (document.FileType)
                {
                    case FileType.Unknown:
                        return new DefaultViewableDocumentFacade( "Unknown file format.");

                    case FileType.BMP:
                    case FileType.CMP:
                    case FileType.GIF:
                    case FileType.JP2:
                    case FileType.JPG:
                    case FileType.JPEG:
                    case FileType.PCX:
                    case FileType.PDF:
                    case FileType.TIF:
                    case FileType.TIFF:
                        return new NGImageViewableDocumentFacade( document);

                    case FileType.RTF:
                        return new TxTextViewableDocumentFacade( document);

                    // Word content needs the logger because that facade writes a temp file and
                    // logs file errors.
                    case FileType.Word:
                        return new NGTextViewableDocumentFacade( document, logger);

                    case FileType.Ascii:
                    case FileType.URL:
                        return new UltraTextViewableDocumentFacade( document);

                    case FileType.Xml:
                        return new XmlViewableDocumentFacade( document, transformLoader);

                    default:
                        return new DefaultViewableDocumentFacade( "Unknown file format.");

                }
            }
            catch (Exception ex)
            {
                // Only construction errors land here. Failures in GetControl or AfterLoad happen
                // later and are outside this catch.
                logger.Error( "ViewableDocumentFacadeFactory threw exception: " + ex);
                return new DefaultViewableDocumentFacade( "Error displaying document.");
            }
        }

        #endregion
    }
}
