/*
 * Decides whether a stream holds a presentation package, in two stages that each rewind the
 * stream. IsValidSlideDocument first compares the first four bytes with zipRecord. Only on a match
 * does it open the stream read-only as an Open Packaging Conventions package and follow the first
 * relationship of the office-document type. It accepts the package when that part's content type
 * matches one of three strings, ignoring case. Any exception counts as a negative answer, and the
 * stream is left at position 0 whatever the outcome, so the caller can read it from the start.
 */
using System;
using System.IO;
using System.IO.Packaging;
using System.Linq;
using System.Runtime.Versioning;

namespace Drarivan.ImagingSlocx
{
    internal class PowerPointCreator
    {
        #region Private Fields

        private readonly string officeDocumentRelationshipTypeString = Constants.OfficeDocumentRelationshipTypeString;
        private readonly string defaultSlideLayoutTemplateContentTypeString = Constants.DefaultSlideLayoutTemplateContentTypeString;
        private readonly string defaultSlideMasterTemplateContentTypeString = Constants.DefaultSlideMasterTemplateContentTypeString;
        private readonly string presentationDocumentContentTypeString = Constants.PresentationDocumentContentTypeString;

        private Stream openSlideDocumentStream;

        private byte[] zipRecord = new byte[4]
        {
            (byte) 0x50, (byte) 0x4B, (byte) 0x3, (byte) 0x4
        };

        #endregion

        #region Constructors

        /// <summary>
        /// Rewinds at once, so the stream must support seeking or the constructor throws. The
        /// instance keeps the stream and works on it directly.
        /// </summary>
        public PowerPointCreator(Stream stream)
        {
            this.openSlideDocumentStream = stream;
            long newPos = this.openSlideDocumentStream.Seek(0, SeekOrigin.Begin);
        }

        #endregion

        #region Private Methods

        // Try to open the given file with System.IO.Packaging.Package class.
        // It is by design, any thrown exception means incorrect Word Document Format.
        [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes", Justification = "It is by design, any thrown exception means incorrect Word Document Format.")]
        public bool IsValidSlideDocument()
        {
            // The finally block rewinds after a match, a mismatch or an exception alike, because
            // LooksLikeAZipFile leaves the position four bytes in and the package check may leave
            // it anywhere.
            try
            {
                if (this.LooksLikeAZipFile())
                {
                    return this.LooksLikeAnOfficeDocument();
                }
            }
            catch (Exception)
            {
            }
            finally
            {
                long newPos = this.openSlideDocumentStream.Seek(0, SeekOrigin.Begin);
            }

            return false;
        }

        // The first four bytes of the file are 0x50 0x4B 0x3 0x4
        private bool LooksLikeAZipFile()
        {
            // Bytes that a short read does not fill stay 0. None of the expected bytes is 0, so a
            // stream shorter than four bytes fails the test.
            byte[] signature = new byte[4];
            int bytesRead = this.openSlideDocumentStream.Read(signature, 0, 4);

            return this.zipRecord[0] == signature[0]
                && this.zipRecord[1] == signature[1]
                && this.zipRecord[2] == signature[2]
                && this.zipRecord[3] == signature[3];
        }

        private bool LooksLikeAnOfficeDocument()
        {
            // Rewinds because the signature check used up the first four bytes, and Package.Open
            // needs the whole stream from position 0.
            long newPos = this.openSlideDocumentStream.Seek(0, SeekOrigin.Begin);
            try
            {
                using (Package wordPackage = Package.Open(this.openSlideDocumentStream, FileMode.Open, FileAccess.Read))
                {
                    // Only the first relationship of the office-document type is checked; a
                    // package with none is rejected.
                    PackageRelationshipCollection packageRelationshipCollection =
                        wordPackage.GetRelationshipsByType(this.officeDocumentRelationshipTypeString);
                    if (packageRelationshipCollection.Count() != 0)
                    {
                        string documentPart = packageRelationshipCollection.ElementAt(0).TargetUri.OriginalString;
                        if (!string.IsNullOrEmpty(documentPart))
                        {
                            // PartSplit is added when the target lacks it, so the relative target
                            // can be used as a part URI.
                            if (!documentPart.StartsWith(Constants.PartSplit, StringComparison.Ordinal))
                            {
                                documentPart = Constants.PartSplit + documentPart;
                            }

                            // GetPart throws when the part is missing. That exception is not an
                            // IOException, so it reaches the catch in IsValidSlideDocument, which
                            // returns false.
                            PackagePart officesPart = wordPackage.GetPart(new Uri(documentPart, UriKind.Relative));
                            return (string.Compare(officesPart.ContentType, this.presentationDocumentContentTypeString, StringComparison.OrdinalIgnoreCase) == 0)
                                   || (string.Compare(officesPart.ContentType, this.defaultSlideLayoutTemplateContentTypeString, StringComparison.OrdinalIgnoreCase) == 0)
                                   || (string.Compare(officesPart.ContentType, this.defaultSlideMasterTemplateContentTypeString, StringComparison.OrdinalIgnoreCase) == 0);
                        }
                    }
                }
            }
            catch (IOException)
            {
            }

            return false;
        }

        #endregion
    }
}
