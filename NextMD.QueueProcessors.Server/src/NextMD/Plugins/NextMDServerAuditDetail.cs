/*
 * Exports recent audit messages for each practice into daily zipped CSV files and prunes old
 * export files, with a configuration class that holds the export directory and a retention period
 * in days. On each run the processor deletes files older than the retention period anywhere under
 * the export directory and creates a folder named for the current UTC date. For each practice with
 * matching audit messages it builds one CSV row per message. Those rows go through CompressFile
 * into a zip per practice, which appends to any same-day CSV already in that zip. An audit request
 * record is then created naming the practice, the first and last message ids and the row count.
 * The configuration is loaded through SetValue from stored setting keys and written back through
 * Save inside one transaction.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Text;
using System.IO;
using System.IO.Compression;
using System.IO.Packaging;
using System.ComponentModel;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Types;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Demographics;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.FootHold.Data;
using GalraNo.NextMD.Properties;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Core.JSON;
using GalraNo.Core.Network.Http;
using GalraNo.NextMD.Engines.ClientEngines;
using System.Globalization;
using GalraNo.NextMD.Core.Audit;

namespace GalraNo.NextMD.Plugins
{    
    /// <summary>
    /// NextMD Audit logging Configuration Class
    /// </summary>
    [Serializable]
    [QueueProcessorMinDBVersion]
    [GlobalizedCategory("CategoryNextMD", typeof(NextMDServerAuditDetailsConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedName("NameNextMDAuditDetail", typeof(NextMDServerAuditDetailsConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedDescription("DescriptionNextMDAuditDetail", typeof(NextMDServerAuditDetailsConfig), "GalraNo.NextMD.Properties.Resources")]
    public class NextMDServerAuditDetailsConfig : QueueProcessorConfigServer
    {
        #region Constructors
        /// <summary>
        /// Automatically populated by windows
        /// </summary>
        public NextMDServerAuditDetailsConfig()
            : base()
        {

        }
        /// <summary>
        /// Populated from the client engine
        /// </summary>
        /// <param name="dsn"></param>
        /// <param name="instanceId"></param>
        public NextMDServerAuditDetailsConfig(OdbcDataSource dsn, string instanceId)
            : base(dsn, Properties.Resources.NameNextMDAuditDetail, instanceId)
        {
        }
        #endregion

        #region Defaults & Constants

        /// <summary>
        /// Defaults applied by SetDefaultValues; a retention of 5 means files last written more
        /// than five days before a run are deleted.
        /// </summary>
        private const string DefaultDirectoryPath = @"D:\Audit\";
        private const int DefaultFileDuration = 5;

        /// <summary>
        /// Setting keys compared with the trimmed, upper-cased field name in SetValue and written
        /// by Save, so they must stay upper case for a saved value to be read back.
        /// </summary>
        private const string AuditDirectoryPath = "DIRECTORY PATH";
        private const string FileRetainDuration = "FILE DURATION";
        #endregion

        private string m_DirectoryPath;
        private int m_FileDuration;
        #region Property Accessors

        [Description(@"Directory Path")]
        [Category("Audit Detail Processing")]
        public string DirectoryPath
        {
            get { return m_DirectoryPath; }
            set { m_DirectoryPath = value; }
        }

        [Category("Audit Detail Processing")]
        [Description(@"File Duration")]
        public int FileDuration
        {
            get { return m_FileDuration; }
            set { m_FileDuration = value; }
        }
        #endregion

        /// <summary>
        /// Base defaults are set first, then the export directory and retention days.
        /// </summary>
        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();

            m_DirectoryPath = DefaultDirectoryPath;
            m_FileDuration = DefaultFileDuration;
        }

        /// <summary>
        /// Maps one stored setting onto a field; names are matched case-insensitively after
        /// trimming, and unknown names go to the base class. A retention value that is not an
        /// integer, or a null value, throws inside the try and is logged, and the method still
        /// returns true with the field left as it was.
        /// </summary>
        protected override bool SetValue(string FldName, string val)
        {
            bool RetVal = true;
            try
            {
                switch (FldName.Trim().ToUpper())
                {
                    case AuditDirectoryPath:
                        m_DirectoryPath = val.Trim();
                        break;
                    case FileRetainDuration:
                        m_FileDuration = Convert.ToInt32(val.Trim());
                        break;
                    default:
                        RetVal = base.SetValue(FldName, val);
                        break;
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LogTargetName);
                Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(ex));
            }
            return RetVal;
        }

        /// <summary>
        /// Saves the base settings first, outside the block, then the two audit settings inside one
        /// transactional block. Each SaveSetting runs only while every earlier step succeeded, and
        /// the block is completed only when all did, otherwise aborted.
        /// </summary>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool rv = true;
            try
            {
                rv = base.Save(ref cdb);
                using (var trans = new TransactionalBlock(cdb))
                {
                    // A null directory path throws on Trim here and ends in the catch below, so
                    // the save reports failure.
                    if (rv) rv = SaveSetting(ref cdb, AuditDirectoryPath, m_DirectoryPath.Trim());
                    if (rv) rv = SaveSetting(ref cdb, FileRetainDuration, m_FileDuration.ToString());

                    if (rv)
                        trans.Complete();
                    else
                        trans.Abort();
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                // An exception during save is logged and reported as failure.
                rv = false;
            }
            return rv;
        }
    }

    /// <summary>
    /// NextMD Audit logging Details
    /// </summary>
    [GlobalizedDescription("DescriptionNextMDAuditDetail", typeof(NextMDServerAuditDetailsConfig), "GalraNo.NextMD.Properties.Resources")]
    [QueueProcessorMinDBVersion]
    [GlobalizedName("NameNextMDAuditDetail", typeof(NextMDServerAuditDetailsConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedCategory("CategoryNextMD", typeof(NextMDServerAuditDetailsConfig), "GalraNo.NextMD.Properties.Resources")]
    [QueueProcessorConfigClass(typeof(NextMDServerAuditDetailsConfig), QueueProcessorScope.Server)]
    public class NextMDServerAuditDetails : QueueProcessorBase<NextMDServerAuditDetailsConfig>
    {
        public NextMDServerAuditDetails(OdbcDataSource dsn, string instanceId)
            : base(dsn, new NextMDServerAuditDetailsConfig(dsn, instanceId), Properties.Resources.NameNextMDAuditDetail)
        {

        }

        public NextMDServerAuditDetails(OdbcDataSource dsn, NextMDServerAuditDetailsConfig config)
            : base(dsn, config, Properties.Resources.NameNextMDAuditDetail)
        {
        }

        /// <summary>
        /// Opens one connection for the whole run and returns a status string. RetVal is
        /// overwritten per practice, so after the loop it describes only the last practice
        /// processed, and with no practices it stays "Audit Detail". Any exception stops the
        /// remaining practices, and its message becomes the result.
        /// </summary>
        protected override string HandleMessageProcessing()
        {
            string RetVal = "";
            try
            {
                using (ClientDatabaseConnection cdb = GetDBConnection())
                {
                    RetVal = "Audit Detail";

                    // Old files are pruned before today's folder is created; files in the root
                    // directory and in the dated subfolders below it are checked.
                    DeleteOldFiles();
                    NextMDPracticesCollection practices = new NextMDPracticesCollection(cdb, true);

                    // The folder name is the UTC date as eight invariant-culture digits, year then
                    // month then day, so every run on the same UTC day writes into the same
                    // folder.
                    string path = Path.Combine(Config.DirectoryPath, DateTime.UtcNow.ToString("yyyyMMdd", CultureInfo.InvariantCulture));

                    // CreateDirectory does nothing when the folder already exists, and it also
                    // creates DirectoryPath itself when that is missing.
                    System.IO.Directory.CreateDirectory(path);

                    foreach (NextMDPractice prt in practices)
                    {
                        // Messages are requested from the last run time in UTC, for this practice
                        // and for the four listed log type ids, which are the same ids the switch
                        // below maps to row codes.
                        AuditMessageCollection msgs = new AuditMessageCollection(cdb, m_LastRunTime.ToUniversalTime(), prt.Id, new string[] { "3F7F9863-777A-4723-BBB6-5E428B5260DB", "6CE6D501-7309-4C0A-9960-D750D66C2C0A", "9FDF78F5-4A34-445B-85C6-ECF59D084E54", "3D256B18-D567-46AF-BABA-09FDA3C71E29" });
                        if(msgs.Count > 0)
                        {
                            // Only the CSV name is built here; CompressFile adds the folder and a
                            // .zip extension, so practice X ends up as a file X.csv.zip in today's
                            // folder, holding a part named from X.csv.
                            string destFile = prt.Id + ".csv";
                            
                            StringBuilder contents = new StringBuilder();
                            string firstrecord = "";
                            string lastrecord = "";

                            foreach (AuditMessage rec in msgs)
                            {
                                // First and last ids follow the collection's enumeration order;
                                // because the test is IsNullOrEmpty, an empty id on the first
                                // message lets a later message's id become the first record.
                                if (string.IsNullOrEmpty(firstrecord))
                                    firstrecord = rec.Id;

                                lastrecord = rec.Id;
                                // Log type ids are upper-cased so lower-case ids still match; an
                                // id matching no case writes no code, and the row then begins with
                                // the comma.
                                switch (rec.LogTypeId.ToUpper())
                                {
                                    case "3F7F9863-777A-4723-BBB6-5E428B5260DB":
                                        contents.Append("LOGN"); break;
                                    case "6CE6D501-7309-4C0A-9960-D750D66C2C0A":
                                        contents.Append("VIEW"); break;
                                    case "9FDF78F5-4A34-445B-85C6-ECF59D084E54":
                                        contents.Append("TRNS"); break;
                                    case "3D256B18-D567-46AF-BABA-09FDA3C71E29":
                                        contents.Append("DOWN"); break;
                                }
                                // Each row is code,PersonId,ProxyId,ProviderId,timestamp,Id with
                                // no quoting, e.g. VIEW,P,X,V,<timestamp>,<id>; the timestamp uses
                                // the current culture's default format.
                                contents.Append(",");
                                contents.Append(rec.PersonId);
                                contents.Append(",");
                                contents.Append(rec.ProxyId);
                                contents.Append(",");
                                contents.Append(rec.ProviderId);
                                contents.Append(",");
                                contents.Append(rec.AuditEventTimestamp.ToString());
                                contents.Append(",");
                                contents.Append(rec.Id);
                                contents.AppendLine();
                            }
                            // The zip is written before the request record is created, so if
                            // creating the request throws, the rows stay in the zip and the loop
                            // ends.
                            CompressFile(path, destFile, contents.ToString());

                            // handle the request file.
                            AuditRequest auditreq = new AuditRequest();
                            // The request carries the practice, the first and last message ids,
                            // the UTC date in the same yyyyMMdd form and the message count, which
                            // equals the number of rows just written.
                            AuditRequestObject reqobj = new AuditRequestObject();
                            reqobj.PracticeId = prt.Id;
                            reqobj.FirstRecord = firstrecord;
                            reqobj.LastRecord = lastrecord;
                            reqobj.AuditDate = DateTime.UtcNow.ToString("yyyyMMdd", CultureInfo.InvariantCulture);
                            reqobj.NumberOfRecords = msgs.Count;
                            auditreq.CreateAuditRequestFile(cdb, reqobj);

                            RetVal = "Successfully created export audit file : " + destFile;
                        }
                        else
                            RetVal = "Successfully completed - nothing to export";
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
                RetVal = ex.Message;
            }

            return RetVal;
        }

        /// <summary>
        /// Writes one practice's CSV text into a zip package at path\zipFilename.zip, with the
        /// package part named after zipFilename.
        /// </summary>
        private void CompressFile(string path, string zipFilename, string fileContents)
        {
            string destFile = path + "\\" + zipFilename;

            // OpenOrCreate keeps other parts of an existing zip; an existing part of the same name
            // is read, deleted below and written again ahead of the new rows, so a rerun on the
            // same day adds to that practice's CSV.
            using (Package package = ZipPackage.Open(destFile + ".zip", FileMode.OpenOrCreate))
            {
                // The part URI must be relative to the package, so destFile is reused for the
                // package-relative name instead of the disk path built above.
                destFile = @".\" + zipFilename;
                Uri partUri = PackUriHelper.CreatePartUri(new Uri(destFile, UriKind.Relative));

                // Starts empty so the write below works the same whether or not the part already
                // existed.
                byte[] existing = new byte[0];
                if(package.PartExists(partUri))
                {
                  using (MemoryStream old = new MemoryStream())
                  {
                    using (Stream oldStream = package.GetPart(partUri).GetStream())
                      oldStream.CopyTo(old);
                    existing = old.ToArray();
                  }
                  package.DeletePart(partUri);
                }

                // The content type is left empty and Normal compression is requested.
                PackagePart packagepart = package.CreatePart(partUri, "", CompressionOption.Normal);

                Stream destStream = GetStream(fileContents);

                using (Stream destinationStream = packagepart.GetStream())
                {
                    // Previous bytes go first and the new text after them, so rows stay in run
                    // order within the day's file.
                    destinationStream.Write(existing, 0, existing.Length);
                    destStream.CopyTo(destinationStream);
                }
            }
        }

        /// <summary>
        /// Converts the string by copying the chars' memory, two bytes per char in UTF-16 with the
        /// machine's byte order and no byte order mark, instead of going through an Encoding; a
        /// 10-char string becomes 20 bytes.
        /// </summary>
        private static Stream GetStream(string str)
        {
            byte[] bytes = new byte[str.Length * sizeof(char)];
            System.Buffer.BlockCopy(str.ToCharArray(), 0, bytes, 0, bytes.Length);
            return new MemoryStream(bytes);
        }

        /// <summary>
        /// Deletes every file under DirectoryPath, at any depth, whose last write time is more than
        /// FileDuration days before now. Folders themselves stay, including emptied dated ones, and
        /// both the file times and the cutoff use local time.
        /// </summary>
        private void DeleteOldFiles()
        {
            /*********************************************************************** 
             *  Delete files older based on the retention schedule
             ***********************************************************************/
            if (!Directory.Exists(Config.DirectoryPath) || Directory.GetFiles(Config.DirectoryPath, "*", SearchOption.AllDirectories).Length == 0)
            {
                // There is nothing to prune when the directory is missing or holds no files at any
                // depth.
                return;
            }

            int contador = 0;
            foreach (FileInfo file in (new DirectoryInfo(Config.DirectoryPath)).GetFiles("*", SearchOption.AllDirectories))
            {
                // With FileDuration 5, a run at noon deletes files last written before noon five
                // days earlier; 0 puts the cutoff at now, and a negative value puts it in the
                // future, so every file is deleted.
                if (file.LastWriteTime < DateTime.Now.AddDays(-Config.FileDuration))
                {
                    file.Delete();
                    contador++;
                }
            }
        }
    }
}
