/*
 * Exports PAQ documents on each cycle. It fetches the documents pending export, exports each one
 * over a single shared connection, and records per document whether export succeeded along with a
 * comment. Exporting a document reads its stored XML and optional XSL. With XSL, the XML is
 * transformed into an HTML file. Without XSL, the base64 nonXMLBody is decoded into a PDF file.
 * The file is written to the temp folder, handed to the document manager for the document's
 * practice and person, and always deleted afterwards.
 */
using System;
using System.IO;
using System.IO.Compression;
using System.Xml;
using System.Xml.XPath;
using System.Xml.Xsl;
using System.Security.Cryptography;
using System.Text;
using System.Data;
using System.Data.Odbc;
using System.Net.Sockets;
using System.Security.Cryptography.X509Certificates;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Properties;
using GalraNo.Core.Logging;
using GalraNo.Core.Common;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Patient;
using GalraNo.Core.ExceptionHandling;


namespace GalraNo.GaldaRel.Plugins
{
    [GlobalizedCategory("CategoryGaldaRel", typeof(PAQDocsExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedName("NamePAQDocsExport", typeof(PAQDocsExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [LegacyGlobalizedName("LegacyNamePAQDocsExport", typeof(PAQDocsExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescription("DescriptionPAQDocsExport", typeof(PAQDocsExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorMinDBVersion]
    [QueueProcessorConfigClass(typeof(PAQDocsExportConfig))]
    public class PAQDocsExportProcessor : QueueProcessorBase<PAQDocsExportConfig>
    {       
        #region Constants

        /// <summary>
        /// Base of the temp file name; an optional " from &lt;date&gt;" postfix and an extension
        /// are appended.
        /// </summary>
        const string DOCUMENT_BASE_NAME = "Document";
        
        #endregion

        #region Public Methods

        public PAQDocsExportProcessor(OdbcDataSource dsn, string instanceName)
            : base(dsn, new PAQDocsExportConfig(dsn, instanceName))
        {
        }

        #endregion

        #region Overrides

        /// <summary>
        /// Returns an empty string on success or the recursive exception message when the fetch or
        /// loop fails.
        /// </summary>
        protected override string HandleMessageProcessing()
        {
            string error = string.Empty;
            try
            {
                FireEvent("Beginning PAQ Documents Export", enumQueueProcessorMessageType.processor);
                Logger.Trace(m_LogWriter, "Beginning PAQ Documents Export");

                PAQDocsData data = new PAQDocsData(Config, (IConfigurationProvider)Config, (ISessionProvider)Config);

                PAQDocument[] docsForExport = data.FetchPAQDocumentsForExport();
                // A null result means nothing to export, and no connection is opened.
                if (docsForExport != null)
                {
                    // One connection serves every document's export and status update, and is
                    // disposed after the loop.
                    using (var cdb = GetDBConnection())
                    {
                        foreach (PAQDocument doc in docsForExport)
                        {
                            string comment = string.Empty;


                            // A failed document does not stop the loop; its status and comment are
                            // still written, so each fetched document gets a status update unless
                            // an exception escapes the loop.
                            bool exportResult = ExportDocument(cdb, doc, out comment);
                            data.UpdateExportStatus(cdb, doc.DocumentId, exportResult, comment);
                            if (!exportResult)
                                Logger.Trace(m_LogWriter, "Failed exporting " + doc.DocumentId + "\r\n" + comment);
                        }
                    }
                }
            }
            catch (Exception e)
            {
                error = UtilityFunctions.RecursiveExceptionMessage(e);
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e, m_LogName);
            }
            finally
            {
                FireEvent("Finishing PAQ Documents Export", enumQueueProcessorMessageType.processor);
                Logger.Trace(m_LogWriter, "Finishing PAQ Documents Export");
            }
            return error;
        }

        /// <summary>
        /// Returns true only when a temp file was written and DocmentManager.ExportDocument
        /// returned without throwing. If no row matches the id, fullName stays empty and the result
        /// is false with an empty comment.
        /// </summary>
        bool ExportDocument(ClientDatabaseConnection cdb, PAQDocument PAQDoc, out string comment)
        {
            string fullName = string.Empty;
            comment = string.Empty;
            string postfix = string.Empty;
            try
            {
                // The left join still returns the document row when it has no stylesheet, leaving
                // xsl null.
                string sql = "SELECT d.document_id,d.enterprise_id,d.practice_id,d.person_id,d.content document, x.content xsl, d.create_timestamp FROM hie_document d left join hie_xsl x on d.xsl_id = x.uniq_id WHERE d.document_id = @document_id ";
                IDbCommand command = cdb.CreateDBCommand(sql, new SmartParamGaldaRelGuid("@document_id", PAQDoc.DocumentId, cdb));
                using (IDataReader data = command.ExecuteReader())
                {
                    while (data.Read())
                    {
                        // The document column is cast directly, so a null there throws and is
                        // reported by the outer catch.
                        byte[] document = (byte[])data["document"];
                        byte[] xsl = null;
                        if (!data.IsDBNull(data.GetOrdinal("xsl")))
                        {
                            xsl = (byte[])data["xsl"];
                        }
                        try
                        {
                            // Any failure reading or formatting the timestamp is swallowed, and
                            // the name falls back to "Document" with no date part.
                            if (!data.IsDBNull(data.GetOrdinal("create_timestamp")))
                            {
                                // Dots rather than slashes keep the date usable in a file name,
                                // for example "Document from MM.dd.yyyy.html".
                                postfix = " from " + Convert.ToDateTime(data["create_timestamp"]).ToString("MM.dd.yyyy");
                            }
                        }
                        catch
                        { }
                        UTF8Encoding encode = new UTF8Encoding();
                        string xml = null;

                        try
                        {
                            xml = encode.GetString(document);
                        }
                        catch (Exception e)
                        {
                            comment = "Failed extracting XML string from doc_id ='" + PAQDoc.DocumentId + "'\r\n" + UtilityFunctions.RecursiveExceptionMessage(e);
                            // Returns from inside the reader's using block; the finally below
                            // still runs and finds no file to delete.
                            return false;
                        }
                        if (xsl != null)
                        {
                            string xslt = encode.GetString(xsl);
                            // The transform leaves the stream positioned at its end, which is why
                            // Position is reset before reading.
                            System.IO.Stream outputStream = GetHtml(xslt, xml);

                            byte[] toBytes = new byte[outputStream.Length];
                            outputStream.Position = 0;
                            outputStream.Read(toBytes, 0, (int)outputStream.Length);

                            string sdf = System.Text.Encoding.ASCII.GetString(toBytes);

                            // Without a timestamp this is "<temp>/Document.html".
                            fullName = Path.Combine(Path.GetTempPath(), DOCUMENT_BASE_NAME + postfix + ".html");

                            // FileMode.Create overwrites any earlier file with the same name, such
                            // as one left by another document from the same day.
                            FileStream file = new System.IO.FileStream(fullName, System.IO.FileMode.Create);
                            file.Write(toBytes, 0, (int)outputStream.Length);
                            file.Close();
                            comment = "Document was successfully exported to the portal. Transormation was applied.";
                        }
                        else
                        {
                            XmlDocument xmlDoc = new XmlDocument();
                            // With no resolver, external resources referenced by the document are
                            // not fetched while loading.
                            xmlDoc.XmlResolver = null;
                            MemoryStream memStream = new MemoryStream(document);
                            xmlDoc.Load(memStream);

                            // GetElementsByTagName matches the qualified name literally, so the
                            // unprefixed name is tried first and then the "nm1:"-prefixed form.
                            XmlNodeList nodeList = xmlDoc.GetElementsByTagName("text");
                            if (nodeList.Count == 0)
                            {
                                nodeList = xmlDoc.GetElementsByTagName("nm1:text");
                            }
                            // Reads mediaType from the first text element. If that element lacks
                            // the attribute, the indexer yields null, and the exception goes to
                            // the outer catch.
                            string mime = nodeList.Count > 0 ? nodeList[0].Attributes["mediaType"].Value : string.Empty;
                            bool isPDF = String.Compare(mime, "application/pdf", true) == 0;

                            XmlNodeList base64nodeList = xmlDoc.GetElementsByTagName("nonXMLBody");
                            if (base64nodeList.Count == 0)
                            {
                                base64nodeList = xmlDoc.GetElementsByTagName("nm1:nonXMLBody");
                            }
                            if (base64nodeList.Count > 0)
                            {
                                string base64 = base64nodeList[0].InnerText;
                                // Invalid base64 throws FormatException, which the outer catch
                                // turns into a failure comment.
                                byte[] binaryDoc = Convert.FromBase64String(base64);
                                fullName = Path.Combine(Path.GetTempPath(), DOCUMENT_BASE_NAME + postfix + ".pdf");
                                File.WriteAllBytes(fullName, binaryDoc);
                                comment = "Document was successfully exported to the portal. PDF document was extracted.";
                            }
                            else
                            {
                                // No file is written, so fullName stays empty and the method
                                // returns false with this comment.
                                comment = "Failed extracting binary portion from the document. \r\n'nonXMLBody' node was not found.";
                            }
                        }
                    }
                }
                // fullName is set only after a file has been written in this call.
                if (!string.IsNullOrEmpty(fullName))
                {
                    GaldaRelPracticesCollection pracs = new GaldaRelPracticesCollection(cdb, PAQDoc.NXPracticeId);
                    // When the practice lookup finds nothing, a practice object holding only the
                    // id is used instead.
                    GaldaRelPractice prac = pracs.Count > 0 ? pracs[0] : new GaldaRelPractice() { Id = PAQDoc.NXPracticeId };

                    // The person is identified to the document manager as a "person" object built
                    // from the document's PersonId.
                    GalraNo.GaldaRel.Documents.DocmentManager.ExportDocument(cdb, fullName, prac, m_ServiceAccount, new NGWebObject(PAQDoc.PersonId, "person"), string.Empty);
                    
                    return true;
                }
            }
            catch (Exception e)
            {
                // Overwrites any earlier comment, so the recorded status names the failing
                // document and the full message chain.
                comment = "Failed processing PAQ document '" + PAQDoc.DocumentId + "'\r\n" + UtilityFunctions.RecursiveExceptionMessage(e);
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e, m_LogName);
            }
            finally
            {
                // Runs on every path, including success, so no temp file stays behind; an empty
                // fullName simply fails the Exists check.
                if (File.Exists(fullName))
                    File.Delete(fullName);
            }
            return false;
        }

        /// <summary>
        /// Despite its name, xsltPath holds the stylesheet text itself, which is decoded from the
        /// database. Returns a memory stream holding the HTML output.
        /// </summary>
        Stream GetHtml(string xsltPath, string xml)
        {
            Stream so = new System.IO.MemoryStream();
            try
            {

                // Create the MemoryStream to be used as the
                // source.
                MemoryStream ms = new MemoryStream(System.Text.Encoding.UTF8.GetBytes(xml));
                // For an empty XML string no transform runs and an empty stream is returned;
                // ExportDocument then writes and exports an empty HTML file.
                if (ms.Length > 0)
                {
                    // Load the document to be transformed.
                    XPathDocument doc = new XPathDocument(XmlReader.Create(ms, new XmlReaderSettings { DtdProcessing = DtdProcessing.Ignore, XmlResolver = null }));

                    // Create the XslCompiledTransform and load the stylesheet.
                    XslCompiledTransform xslt = new XslCompiledTransform();

                    MemoryStream msXSLT = new MemoryStream(System.Text.Encoding.UTF8.GetBytes(xsltPath));
                    XmlReader reader = XmlReader.Create(msXSLT);

                    // The document() function and embedded script are both off.
                    XsltSettings setting = new XsltSettings(false, false);

                    // The null resolver means xsl:import and xsl:include references are not
                    // resolved.
                    xslt.Load(reader, setting, null);

                    // Transform the MemoryStream.
                    xslt.Transform(doc, null, so);
                }
            }
            catch (Exception e)
            {
                throw e;
            }
            // The stream is returned positioned at its end; callers must rewind before reading.
            return so;
        }
        #endregion   
    }
}
