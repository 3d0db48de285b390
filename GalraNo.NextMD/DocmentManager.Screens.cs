using System;
using System.IO;
using GalraNo.GaldaRel.Interop;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Documents
{
    /// <summary>What kind of chart item a document sent to the portal is (no source gives the values: only uniqueness matters).</summary>
    public enum DocumentManagerType
    {
        Document,
        ICSImage,
        CrystalReport,
        PatientEducation
    }

    // The chart items the screens send to a patient's portal chart: each is written to a file, which is
    // queued as ExportDocument does; the comments go as the document's description.
    public static partial class DocmentManager
    {
        /// <summary>
        /// Sends a chart item: an image (EMRImage) with its own file data; any other item by its id, its
        /// content as the EHR's document controls export it.
        /// </summary>
        public static void ExportDocument(DocumentManagerType type, object item, GaldaRelPractice practice, NGWebObject user, NGWebObject person, string comments)
        {
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            {
                string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() + "." + type);
                EMRImage image = item as EMRImage;
                if (image != null)
                {
                    File.WriteAllBytes(file, image.FileData ?? new byte[0]);
                }
                else
                {
                    using (INGEMRControls controls = ComObjects.CreateNGEMRControls(UtilityFunctions.GetExecutableFolder()))
                    using (MemoryStream content = controls.ExportDocument(cdb, Convert.ToString(item)))
                        File.WriteAllBytes(file, content == null ? new byte[0] : content.ToArray());
                }
                try
                {
                    ExportDocument(cdb, file, practice, user, person, comments);
                }
                finally
                {
                    File.Delete(file);
                }
            }
        }

        /// <summary>Sends chart items (of the patient's document bin) to the person's portal chart, each by its kind.</summary>
        public static void ExportDocuments(NGWebObject[] documents, GaldaRelPractice practice, NGWebObject user, NGWebObject person, string comments)
        {
            foreach (NGWebObject document in documents)
            {
                if (document is EMRImage)
                    ExportDocument(DocumentManagerType.ICSImage, document, practice, user, person, comments);
                else if (document is EMRCrystalReport)
                    ExportDocument(DocumentManagerType.CrystalReport, document.Id, practice, user, person, comments);
                else if (document is PatientEducation)
                    ExportDocument(DocumentManagerType.PatientEducation, document.Id, practice, user, person, comments);
                else
                    ExportDocument(DocumentManagerType.Document, document.Id, practice, user, person, comments);
            }
        }

        /// <summary>Sends files to a person's portal chart, one message each.</summary>
        public static void ExportDocuments(string[] fileNames, GaldaRelPractice practice, NGWebObject user, NGWebObject person, string comments)
        {
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            {
                foreach (string fileName in fileNames)
                    ExportDocument(cdb, fileName, practice, user, person, comments);
            }
        }
    }
}
