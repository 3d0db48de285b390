using System;
using System.IO;
using System.Net;
using System.Text;

namespace GalraNo.Hie.Xds.Core
{
    /// <summary>
    /// The XmlStyleSheetHelpers class is used to fetch style sheets either from the web or from file.
    /// </summary>
    public static class XmlStyleSheetHelpers
    {
        /// <summary>
        /// CAN BE RESUSED, DO NOT MAKE PRIVATE! Retrieves the style sheet from the specified XSL location.
        /// </summary>
        /// <param name="xslLocation">The XSL location - can't be null. Doesn't have to exist it will return <see cref="string.Empty" />.</param>
        /// <returns>Returns the XSL as a long string, or an empty string/whitespace value if noXSLT is null.</returns>
        public static string RetrieveStyleSheet(Uri xslLocation)
        {
            // Load stylesheet - if theres no stylesheet then there is nothing to do here.
            try
            {
                // for premade StyleSheets loaded from web
                if (xslLocation.IsAbsoluteUri)
                {
                    if (xslLocation.IsFile)
                    {
                        return RetrieveStyleSheetFromFile(xslLocation.LocalPath);
                    }
                    // Any other absolute scheme is treated as a web location. Only HTTP responses
                    // are read, and other schemes end with an empty string.
                    return RetrieveStyleSheetFromWeb(xslLocation.AbsoluteUri);
                }
                // A relative location is used as a file path, resolved against the process's
                // current directory.
                return RetrieveStyleSheetFromFile(xslLocation.OriginalString);
            }
            catch
            {
                // Every failure, null location included, gives an empty string. A missing file, an
                // unreadable one and an empty one therefore look the same to callers.
                return string.Empty;
            }
        }

        /// <summary>
        /// Retrieves the style sheet from file.
        /// </summary>
        /// <param name="xslLocation">The XSL location - can't be null. Doesn't have to exist it will return <see cref="string.Empty" />.</param>
        /// <returns>Returns the XSL as a long string, or an empty string/whitespace value if noXSLT is null.</returns>
        public static string RetrieveStyleSheetFromFile(string xslLocation)
        {
            // File.Exists returns false rather than throwing for null or invalid paths.
            // ReadAllText can still throw, and when this method is called directly nothing catches
            // that.
            if (File.Exists(xslLocation))
            {
                return File.ReadAllText(xslLocation);
            }

            return string.Empty;
        }

        /// <summary>
        /// Downloads the file from url.
        /// </summary>
        /// <param name="xslLocation">The XSL location - can't be null. Doesn't have to exist it will return <see cref="string.Empty" />.</param>
        /// <returns>Returns the XSL as a long string, or an empty string/whitespace value if noXSLT is null or the location is invalid or can't be read.</returns>
        public static string RetrieveStyleSheetFromWeb(string xslLocation)
        {
            try
            {
                var fileRequest = WebRequest.Create(xslLocation) as HttpWebRequest;
                // The body is decoded as UTF-8 whatever charset the server declares, unless the
                // stream begins with a byte order mark. Invalid byte sequences come out as U+FFFD.
                using (var fileResponse = fileRequest.GetResponse() as HttpWebResponse)
                using (var fileReader = new StreamReader(fileResponse.GetResponseStream(), Encoding.UTF8))
                {
                    return fileReader.ReadToEnd();
                }
            }
            catch
            {
                // HTTP error statuses make GetResponse throw, so they also end here as an empty
                // string.
                return string.Empty;
            }
        }
    }
}
