namespace XXY
{
    using System.Diagnostics.CodeAnalysis;
    using System.IO.Packaging;
    using System.Linq;

    /// <summary>
    /// Detect correct Excel Spreadsheet Format.
    /// </summary>
    internal class FUC
    {
        /// <summary>
        /// Relationship type of the main workbook part.
        /// </summary>
        private readonly string xlsx;

        /// <summary>
        /// First accepted content type of the main workbook part.
        /// </summary>
        private readonly string xltx;

        /// <summary>
        /// Second accepted content type of the main workbook part.
        /// </summary>
        private readonly string xlsm;

        /// <summary>
        /// Stream with Excel Spreadsheet Format content.
        /// </summary>
        private System.IO.Stream data;

        /// <summary>
        /// Package ZIP container Signature.
        /// </summary>
        private byte[] signature = new[] { (byte)0x50, (byte)0x4b, (byte)0x03, (byte)0x04 };

        /// <summary>
        /// Initializes a new instance of the <see cref="FUC"/> class.
        /// </summary>
        /// <param name="data">Stream with Excel Spreadsheet Format content.</param>
        public FUC(System.IO.Stream data)
        {
            this.data = data;
            this.xlsx = JZC.B(2123);
            this.xltx = JZC.B(17539);
            this.xlsm = JZC.B(17689);

            // The stream is rewound here, outside any try. A stream that cannot seek therefore
            // makes the constructor throw NotSupportedException.
            this.data.Seek(0, System.IO.SeekOrigin.Begin);
        }

        /// <summary>
        /// Check Excel Spreadsheet Format header.
        /// </summary>
        /// <returns>TRUE if stream content is Excel format, otherwise FALSE.</returns>
        [SuppressMessage("Microsoft.Design", "CA1031:Do not catch general exception types", Justification = "It is by design, any thrown exception means incorrect Excel Spreadsheet Format.")]
        public bool F()
        {
            // Any exception from either check means false.
            try
            {
                if (this.G())
                {
                    return this.H();
                }
            }
            catch (System.Exception)
            {
            }
            finally
            {
                // The finally rewinds the stream on every path, including success, so the caller
                // always reads from the start afterwards.
                this.data.Seek(0, System.IO.SeekOrigin.Begin);
            }

            return false;
        }

        /// <summary>
        /// Check for Office 2007 Excel Signature in the stream.
        /// </summary>
        /// <returns>TRUE if stream content is Office 2007 Excel Format, otherwise FALSE.</returns>
        private bool G()
        {
            byte[] buffer = new byte[sizeof(int)];

            // The read count is ignored. A stream shorter than four bytes fails the match because
            // unread buffer bytes stay zero.
            int bytesRead = this.data.Read(buffer, 0, sizeof(int));

            if (signature[0] == buffer[0] && signature[1] == buffer[1] && signature[2] == buffer[2] && signature[3] == buffer[3])
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// Check for Excel ContentType.
        /// </summary>
        /// <returns>TRUE if stream content is correct Excel format, otherwise FALSE.</returns>
        private bool H()
        {
            // G consumed four bytes, so the stream is rewound before the package is opened.
            this.data.Seek(0, System.IO.SeekOrigin.Begin);

            try
            {
                // Package structure. 
                using (Package package = Package.Open(this.data, System.IO.FileMode.Open, System.IO.FileAccess.Read))
                {
                    // Get Package relationships. 
                    System.Collections.Generic.IEnumerable<PackageRelationship> relationship = package.GetRelationshipsByType(this.xlsx);
                    // Only the first relationship of this type is examined.
                    if (relationship != null && 0 != relationship.Count())
                    {
                        // Get Package part. 
                        string documentController = relationship.ElementAt(0).TargetUri.OriginalString;

                        if (!string.IsNullOrEmpty(documentController))
                        {
                            // The prefix is added only when missing, so an already prefixed target
                            // is not doubled.
                            if (!documentController.StartsWith(JZC.B(2120), System.StringComparison.Ordinal))
                            {
                                documentController = JZC.B(2120) + documentController;
                            }

                            // GetPart throws when the part does not exist. Only IOException is
                            // caught here; other exceptions reach the catch in F, which also
                            // yields false.
                            PackagePart mainPart = package.GetPart(new System.Uri(documentController, System.UriKind.Relative));
                            if (mainPart != null)
                            {
                                // A matching relationship is not enough. The part's content type
                                // must equal one of the two accepted values, ignoring case.
                                return string.Compare(mainPart.ContentType, this.xltx, System.StringComparison.OrdinalIgnoreCase) == 0 ||
                                    string.Compare(mainPart.ContentType, this.xlsm, System.StringComparison.OrdinalIgnoreCase) == 0;
                            }
                        }
                    }
                }
            }
            catch (System.IO.IOException)
            {
            }

            return false;
        }
    }
}
