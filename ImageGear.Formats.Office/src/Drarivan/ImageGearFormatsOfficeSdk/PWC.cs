/*
 * Counts the pages of an Office package held in a stream and returns -1 when no positive count is
 * found. GetPageCount first compares four bytes from the start of the stream with zip_format_key.
 * Only on a match does GetRealPageCount open the stream as a System.IO.Packaging package, follow
 * the first root relationship to a part, and count that part's relationships whose type matches
 * one of three configured types. The stream is rewound in the constructor, before opening the
 * package and in a finally block, so the caller gets it back at position 0.
 */
#define CODE_ANALYSIS

using System;
using System.IO.Packaging;
using System.IO;
using System.Linq;
using System.Diagnostics.CodeAnalysis;

namespace Drarivan.ImageGearFormatsOfficeSdk
{
    internal class PWC
    {
        private Stream packageStream;
        
        #region Fields .............................................................................

        /// <summary>
        /// Relationship type looked up on the package root; its target part is the one whose
        /// relationships are counted.
        /// </summary>
        private readonly string rootRelationshipType = JZC.B(2123);

        /// <summary>
        /// A relationship of this type or either of the next two, compared ignoring case, adds one
        /// page.
        /// </summary>
        private readonly string firstPageRelationshipType = JZC.B(19893);

        private readonly string secondPageRelationshipType = JZC.B(20049);

        private readonly string thirdPageRelationshipType = JZC.B(20207);

        private byte[] zip_format_key = new byte[] { 0x50, 0x4B, 0x03, 0x04 };

        #endregion

        #region Constructors .......................................................................

        /// <summary>
        /// The stream must be seekable. It is rewound at once so that the signature check reads the
        /// first four bytes.
        /// </summary>
        public PWC(Stream stream)
        {
            packageStream = stream;
            packageStream.Seek(0, SeekOrigin.Begin);
        }

        #endregion

        #region Public Methods .....................................................................

        [SuppressMessage("Microsoft.Design", "CA1031:Do not catch general exception types", Justification = "It is by design, any thrown exception means incorrect Excel Spreadsheet Format.")]
        public int GetPageCount()
        {

            int document_word_count = -1;

            //
            // Stage 1: Check the zip signature of the file.
            //
            try
            {
                if (true == IsZipSignature())
                {
                    // 
                    // Stage 2: Count the page relationships of the package.
                    //
                    document_word_count = GetRealPageCount();
                    // Zero matches are reported as -1, the same as a failure. For example, 3
                    // matching relationships return 3, while 0 return -1.
                    if (document_word_count <= 0)
                    {
                        document_word_count = -1;
                    }
                    return document_word_count;
                }
            }
            catch (Exception)
            {
                // *** Permitido en este punto
            }
            finally
            {
                // Rewind the stream
                packageStream.Seek(0, SeekOrigin.Begin);
            }

            return -1;
        }
        #endregion

        #region Private Methods ....................................................................
        private bool IsZipSignature()
        {
            byte[] zip = new byte[4];
            int i = packageStream.Read(zip, 0, 4);

            // Check if it is the local file header signature of a zip archive
            return zip_format_key[0] == zip[0] && zip_format_key[1] == zip[1] &&
                   zip_format_key[2] == zip[2] && zip_format_key[3] == zip[3];
        }

        /// <summary>
        /// The stream has to be rewound first because IsZipSignature has already read four bytes
        /// from it. Returns the number of matching relationships, or 0 when any link in the chain
        /// is absent.
        /// </summary>
        private int GetRealPageCount()
        {
            // Number of pages found
            int pages = 0;

            // Rewind the stream
            packageStream.Seek(0, SeekOrigin.Begin);

            try
            {
                // Open the Zip
                using (Package zip = Package.Open(packageStream, FileMode.Open, FileAccess.Read))
                {
                    // You have to have this relationship
                    PackageRelationshipCollection relations_type_test =
                        zip.GetRelationshipsByType(rootRelationshipType);

                    // With no relationship of the root type there is no part to inspect, so the
                    // result is 0 pages.
                    if (null == relations_type_test || 
                        relations_type_test.Count() == 0)
                    {
                        return 0;
                    }

                    // A this point is supposed to be an element that has this relationship
                    String url = relations_type_test.ElementAt(0).TargetUri.OriginalString;

                    // Check the string and format
                    if (!string.IsNullOrEmpty(url))
                    {
                        // The JZC.B(2120) prefix is added only when the target does not already
                        // start with it, so it is never doubled before the relative part URI is
                        // built.
                        if (!url.StartsWith(JZC.B(2120), StringComparison.Ordinal))
                        {
                            url = JZC.B(2120) + url;
                        }
                        PackagePart pp = zip.GetPart(new Uri(url, UriKind.Relative));
                        if (null != pp)
                        {
                            PackageRelationshipCollection pprc = pp.GetRelationships();
                            if (null != pprc)
                            {
                                if (pprc.Count() > 0)
                                {
                                    // Only the part's own relationships are scanned, not those of
                                    // the parts they point to. Each matching relationship counts
                                    // as one page.
                                    foreach (PackageRelationship p in pprc)
                                    {
                                        // Check the relationship type
                                        if (string.Compare(p.RelationshipType,
                                                           firstPageRelationshipType, StringComparison.OrdinalIgnoreCase) == 0 ||
                                            string.Compare(p.RelationshipType,
                                                           secondPageRelationshipType, StringComparison.OrdinalIgnoreCase) == 0 ||
                                            string.Compare(p.RelationshipType,
                                                           thirdPageRelationshipType, StringComparison.OrdinalIgnoreCase) == 0)
                                        {
                                            pages++;
                                        }
                                    }
                                }
                            }
                        }
                    } // if (string IsNullOrEmpty(url))
                } // using Package
            }
            catch (IOException)
            {
                // 
                // The file looks like a zip archive, but it is not an Office package.
                //
            }

            // Stays 0 when there is no root relationship, an empty target, no relationships on the
            // part, or an IOException while reading.
            return pages;
        }
        #endregion
    } // Class
}
