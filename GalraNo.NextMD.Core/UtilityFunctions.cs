using System;
using System.Diagnostics;
using System.IO;
using System.IO.Compression;
using System.Net;
using System.Net.Sockets;
using System.Security.Cryptography.X509Certificates;
using System.Text;

namespace GalraNo.NextMD.Core
{
    /// <summary>
    /// Helpers shared by both halves of the patient-portal framework. The GaldaRel and NextMD files
    /// also name this class GalraNo.GaldaRel.UtilityFunctions and GalraNo.NextMD.UtilityFunctions:
    /// those are the same class under the other names (see UtilityFunctionsNames.cs).
    /// </summary>
    public partial class UtilityFunctions
    {
        protected UtilityFunctions()
        { }

        /// <summary>
        /// Returns the path to the executable's folder
        /// </summary>
        /// <param name="appendFinalDirSep">If true, a directory separator will be added to the end of the returned path </param>
        /// <returns>The executable's folder.</returns>
        /// <summary>The id that the system (service) account saves under.</summary>
        public const string SystemAccountGuid = "00000000-0000-0000-0000-000000000000";

        public static String GetExecutableFolder(bool appendFinalDirSep)
        {
            String tmpPath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar);
            if (appendFinalDirSep)
                tmpPath += Path.DirectorySeparatorChar.ToString();
            return tmpPath;
        }

        /// <summary>The executable's folder with a final directory separator, ready for a file name to be appended.</summary>
        public static String GetExecutableFolder()
        {
            return GetExecutableFolder(true);
        }

        /// <summary>The version of the assembly that declares the type, e.g. "2.7.1.40".</summary>
        public static string GetAssemblyVersion(Type type)
        {
            return type.Assembly.GetName().Version.ToString();
        }

        /// <summary>
        /// Accepts "1", "-1", "TRUE", "T", "Y" and "YES" (any case, surrounding spaces ignored) as true;
        /// anything else, null included, is false.
        /// </summary>
        public static bool ConvertToBool(string val)
        {
            if (val == null)
                return false;
            switch (val.Trim().ToUpper())
            {
                case "1":
                case "-1":
                case "TRUE":
                case "T":
                case "Y":
                case "YES":
                    return true;
                default:
                    return false;
            }
        }

        public static bool IsNumeric(string val)
        {
            double d;
            return !string.IsNullOrEmpty(val) && double.TryParse(val.Trim(), System.Globalization.NumberStyles.Any,
                System.Globalization.CultureInfo.CurrentCulture, out d);
        }

        /// <summary>
        /// A relative path is taken from the executable's folder; the result ends with a directory
        /// separator unless it names a file (has an extension).
        /// </summary>
        public static string NormalizePath(string path)
        {
            if (path == null)
                path = string.Empty;
            path = path.Trim();
            if (!Path.IsPathRooted(path) && !path.StartsWith("\\\\"))
                path = Path.Combine(GetExecutableFolder(false), path);
            if (Path.HasExtension(path))
                return path;
            if (!path.EndsWith(Path.DirectorySeparatorChar.ToString()) && !path.EndsWith(Path.AltDirectorySeparatorChar.ToString()))
                path += Path.DirectorySeparatorChar;
            return path;
        }

        /// <summary>
        /// Each level of the InnerException chain, outermost first, adds its stack trace (if any) and a
        /// numbered message: "Exception 1 -- ...", "Exception 2 -- ...".
        /// </summary>
        public static string RecursiveExceptionMessage(Exception ex)
        {
            StringBuilder result = new StringBuilder();
            int exCount = 1;
            for (Exception e = ex; e != null; e = e.InnerException)
            {
                if (!string.IsNullOrEmpty(e.StackTrace))
                {
                    result.Append("Stack Trace\r\n");
                    result.Append(e.StackTrace);
                }
                result.AppendFormat(System.Globalization.CultureInfo.InvariantCulture, "\r\nException {0} -- {1}\r\n", exCount, e.Message);
                exCount++;
            }
            return result.ToString();
        }

        /// <summary>A GUID as the message keys use it: upper case, without braces or dashes.</summary>
        public static string ReplaceGuidChars(string guid)
        {
            if (guid == null)
                return string.Empty;
            return guid.Replace("{", "").Replace("}", "").Replace("-", "").Trim().ToUpper();
        }

        /// <summary>True when both name the same GUID, whatever their braces, dashes or case.</summary>
        public static bool GuidCompare(string guid1, string guid2)
        {
            return ReplaceGuidChars(guid1) == ReplaceGuidChars(guid2);
        }

        /// <summary>The first IPv4 address of this machine, else its first address, else an empty string.</summary>
        public static string FetchIPAddressInfo()
        {
            try
            {
                IPAddress first = null;
                foreach (IPAddress addr in Dns.GetHostAddresses(Dns.GetHostName()))
                {
                    if (addr.AddressFamily == AddressFamily.InterNetwork)
                        return addr.ToString();
                    if (first == null)
                        first = addr;
                }
                return first == null ? string.Empty : first.ToString();
            }
            catch
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Serial number of the machine's own certificate (the first one of the local machine's
        /// personal store); an empty string when there is none.
        /// </summary>
        public static string GetCertSerial()
        {
            try
            {
                X509Store store = new X509Store(StoreName.My, StoreLocation.LocalMachine);
                store.Open(OpenFlags.ReadOnly);
                try
                {
                    foreach (X509Certificate2 cert in store.Certificates)
                        return cert.SerialNumber;
                }
                finally
                {
                    store.Close();
                }
            }
            catch
            {
            }
            return string.Empty;
        }

        /// <summary>The file the site's contact details are kept in on this machine, beside the executable.</summary>
        public static string ContactInfoFileName
        {
            get { return GetExecutableFolder() + "ZENDAVOContactInfo.xml"; }
        }

        /// <summary>Keeps the site's contact details (as XML) on this machine.</summary>
        public static void SaveContactInfo(string contactInfoXml)
        {
            File.WriteAllText(ContactInfoFileName, contactInfoXml ?? string.Empty);
        }

        /// <summary>
        /// Folder of the Rosetta interface components for a database version: "Rosetta\&lt;version&gt;"
        /// under the executable's folder where it exists, else "Rosetta".
        /// </summary>
        public static string RosettaDirectoryLocation(string version)
        {
            string root = Path.Combine(GetExecutableFolder(false), "Rosetta");
            if (!string.IsNullOrEmpty(version))
            {
                string versioned = Path.Combine(root, version.Trim());
                if (Directory.Exists(versioned))
                    return versioned + Path.DirectorySeparatorChar;
            }
            return root + Path.DirectorySeparatorChar;
        }

        /// <summary>The path (NormalizePath) under the name the handlers give it.</summary>
        public static string NormalizeFilePath(string path)
        {
            return NormalizePath(path);
        }

        /// <summary>A file's content, compressed.</summary>
        public static byte[] CompressFileToByteArray(string fileName)
        {
            return CompressByteArray(File.ReadAllBytes(fileName));
        }

        /// <summary>The text as Base64 of its UTF-8 bytes.</summary>
        public static string Base64Encode(string value)
        {
            return Convert.ToBase64String(Encoding.UTF8.GetBytes(value ?? string.Empty));
        }

        /// <summary>The UTF-8 text that Base64 encodes.</summary>
        public static string Base64Decode(string value)
        {
            return Encoding.UTF8.GetString(Convert.FromBase64String(value ?? string.Empty));
        }

        /// <summary>The text with each run of white space made one space, trimmed.</summary>
        public static string RemoveDuplicateWhiteSpace(string value)
        {
            return System.Text.RegularExpressions.Regex.Replace(value ?? string.Empty, @"\s+", " ").Trim();
        }

        /// <summary>A number from 0 to count - 1 that a GUID always maps to, so that work can be spread over count instances.</summary>
        public static int GetGuidNumber(string guid, int count)
        {
            if (count <= 1)
                return 0;
            Guid g;
            byte[] bytes = Guid.TryParse((guid ?? string.Empty).Trim(), out g) ? g.ToByteArray() : Encoding.UTF8.GetBytes(guid ?? string.Empty);
            long sum = 0;
            foreach (byte b in bytes)
                sum += b;
            return (int)(sum % count);
        }

        /// <summary>The XML text transformed by the XSLT text, as text.</summary>
        public static string XslTransformInMemory(string xslContent, string xmlContent)
        {
            System.Xml.Xsl.XslCompiledTransform xslt = new System.Xml.Xsl.XslCompiledTransform();
            using (StringReader sr = new StringReader(xslContent))
            using (System.Xml.XmlReader xr = System.Xml.XmlReader.Create(sr))
                xslt.Load(xr);
            using (StringReader sr = new StringReader(xmlContent))
            using (System.Xml.XmlReader xr = System.Xml.XmlReader.Create(sr))
            using (StringWriter sw = new StringWriter())
            {
                xslt.Transform(xr, null, sw);
                return sw.ToString();
            }
        }

        public static byte[] CompressByteArray(byte[] data)
        {
            using (MemoryStream ms = new MemoryStream())
            {
                using (GZipStream gz = new GZipStream(ms, CompressionMode.Compress, true))
                {
                    gz.Write(data, 0, data.Length);
                }
                return ms.ToArray();
            }
        }

        public static byte[] DecompressByteArray(byte[] data)
        {
            using (MemoryStream input = new MemoryStream(data))
            using (GZipStream gz = new GZipStream(input, CompressionMode.Decompress))
            using (MemoryStream output = new MemoryStream())
            {
                gz.CopyTo(output);
                return output.ToArray();
            }
        }

        public static void DecompressByteArrayToFile(byte[] data, string fileName)
        {
            File.WriteAllBytes(fileName, DecompressByteArray(data));
        }

        public static string DecompressToString(byte[] data)
        {
            return ConvertByteArrayToString(DecompressByteArray(data));
        }

        public static byte[] ConvertStringToByteArray(string data)
        {
            return data == null ? new byte[0] : Encoding.UTF8.GetBytes(data);
        }

        public static string ConvertByteArrayToString(byte[] data)
        {
            return data == null ? string.Empty : Encoding.UTF8.GetString(data);
        }

        public static string UTF8ByteArrayToString(byte[] data)
        {
            return new UTF8Encoding().GetString(data);
        }

        public static byte[] StringToUTF8ByteArray(string value)
        {
            return new UTF8Encoding().GetBytes(value);
        }

        public static string URLEncode(string value)
        {
            return Uri.EscapeDataString(value ?? string.Empty);
        }

        /// <summary>Escapes a value for use as XML element text.</summary>
        public static string FormatStringXml(string value)
        {
            return System.Security.SecurityElement.Escape(value ?? string.Empty);
        }

        /// <summary>Ten-digit numbers as (999) 999-9999, seven-digit ones as 999-9999; anything else as given.</summary>
        public static string FormatPhoneNumber(string phone)
        {
            if (string.IsNullOrEmpty(phone))
                return string.Empty;
            StringBuilder digits = new StringBuilder();
            foreach (char c in phone)
                if (char.IsDigit(c))
                    digits.Append(c);
            string d = digits.ToString();
            if (d.Length == 10)
                return string.Format("({0}) {1}-{2}", d.Substring(0, 3), d.Substring(3, 3), d.Substring(6));
            if (d.Length == 7)
                return string.Format("{0}-{1}", d.Substring(0, 3), d.Substring(3));
            return phone;
        }

        /// <summary>Writes to the Windows event log under the given source; failures are swallowed.</summary>
        public static void AddEventLog(string source, string entry, EventLogEntryType type)
        {
            try
            {
                if (!EventLog.SourceExists(source))
                    EventLog.CreateEventSource(source, source);
                EventLog.WriteEntry(source, entry, type);
            }
            catch
            {
                // Ignore exceptions caused by logging
            }
        }
    }
}
