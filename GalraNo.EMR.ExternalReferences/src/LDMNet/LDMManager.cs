/*
 * Drives the LDM bridge client: it holds the settings that Initialize loads through LDMDataAccess,
 * refreshes the local image cache, and sends coupon requests and confirmations as XML.
 * CreateBridgeService builds a new BridgeCache and BridgeService from the current property values
 * for every bridge call, so changed properties take effect on the next call.
 * SendRequestToLDMBridge turns an ECouponRequest into a request document, sends it, and maps the
 * reply into an ECouponResponse, loading each program's image from the cache folder. Initialize
 * should run before CheckAndUpdateLDMCache, which lists the folder in LDMCachePath. Errors while
 * clearing, updating, building, sending and parsing are logged and not rethrown.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Xml;
using LDM.Bridge;
using GalraNo.Core.Logging;

namespace GalraNo.EMR.ExternalReferences.LDMNet
{
    public class LDMManager
    {
        public string LDMRulesEngineServerURL { get; set; }
        public string LDMCacheServerURL { get; set; }
        public string LDMPortalID { get; set; }
        public string LDMCachePath { get; set; }
        public string LDMCacheFormats { get; set; }
        public string LDMDefaultLocatonID { get; set; }

        /// <summary>
        /// Loads all settings through a data access object that has no injected client, so each of
        /// the five config reads opens its own database client. It also creates the cache folder if
        /// it is missing.
        /// </summary>
        public void Initialize()
        {
            var dataAccess = new LDMDataAccess();
            dataAccess.SetManagerProperties(this);
        }

        /// <summary>
        /// Refreshes the cache when it is empty or stale. Days counts whole days, so the age must
        /// reach 24 hours: files last written 23 hours ago give 0 and skip the update, while 25
        /// hours ago gives 1 and updates. An empty cache folder yields DateTime.MinValue and always
        /// triggers an update.
        /// </summary>
        public void CheckAndUpdateLDMCache()
        {
            ClearTempDir();
            var lastUpdateTime = GetLastCacheUpdateDateTime();

            if (lastUpdateTime == DateTime.MinValue || DateTime.Now.Subtract(lastUpdateTime).Days >= 1)
                UpdateLDMCache();
        }

        /// <summary>
        /// Takes the newest LastWriteTime among the files directly in the cache folder, without
        /// searching the temp subfolder or any other subfolder. Returns DateTime.MinValue when
        /// there are no files.
        /// </summary>
        private DateTime GetLastCacheUpdateDateTime()
        {
            var lastUpdateTime = DateTime.MinValue;
            var cacheDir = new DirectoryInfo(LDMCachePath);
            var cacheFiles = cacheDir.GetFiles();
            foreach (var cacheFile in cacheFiles)
            {
                if (lastUpdateTime < cacheFile.LastWriteTime)
                    lastUpdateTime = cacheFile.LastWriteTime;
            }
            return lastUpdateTime;
        }
        /// <summary>
        /// Deletes the files directly inside the cache's temp folder and leaves the folder itself
        /// and any subfolders. A missing folder does nothing. A delete failure is logged and ends
        /// the loop, so the remaining files stay.
        /// </summary>
        private void ClearTempDir()
        {
            try
            {
                string dir = LDMCachePath + "\\temp";
                if (!Directory.Exists(dir))
                    return;
                DirectoryInfo directory = new DirectoryInfo(dir);
                foreach (FileInfo file in directory.GetFiles())
                    file.Delete();
            }
            catch (Exception err)
            {
                Logger.Error("Error clearing temporary directory: " + err.Message);
                Logger.Error(err.StackTrace);
            }
        }

        /// <summary>
        /// Asks the bridge to refresh the cached images. Failures are only logged, so
        /// CheckAndUpdateLDMCache returns normally and the caller carries on.
        /// </summary>
        private void UpdateLDMCache()
        {
            try
            {
                Logger.Info("Starting updating LDM Cache");
                var bridgeService = CreateBridgeService();
                bridgeService.ProcessCacheImagesRequest(true, null);
                Logger.Info("Finished updating LDM Cache");
            }
            catch (Exception err)
            {
                Logger.Error("Error updating LDM Cache: " + err.Message);
                Logger.Error(err.StackTrace);
            }
        }

        /// <summary>
        /// Creates the bridge service.
        /// </summary>
        private BridgeService CreateBridgeService()
        {
            // Only non-empty settings override the BridgeCache and BridgeService defaults. The
            // portal ID is applied only if it parses as an int: "42" sets PortalID to 42, while
            // "abc" leaves the default. BuildRequestToLDM writes the raw string to the request
            // either way.
            BridgeCache bridgeCache = new BridgeCache();
            if (!string.IsNullOrEmpty(LDMCacheFormats))
                bridgeCache.CacheFormat = LDMCacheFormats;
            if (!string.IsNullOrEmpty(LDMCachePath))
                bridgeCache.CachePath = LDMCachePath;
            if (!string.IsNullOrEmpty(LDMCacheServerURL))
                bridgeCache.Server = LDMCacheServerURL;
            int numbValue;
            if (!string.IsNullOrEmpty(LDMPortalID) && int.TryParse(LDMPortalID, out numbValue))
                bridgeCache.PortalID = numbValue;

            // The rules engine URL goes on the service and the cache server URL on the cache, so
            // the two can point to different servers.
            BridgeService bridgeService = new BridgeService(bridgeCache);
            if (!string.IsNullOrEmpty(LDMRulesEngineServerURL))
                bridgeService.Server = LDMRulesEngineServerURL;
            return bridgeService;
        }

        /// <summary>
        /// Builds, logs and sends the request, then parses whatever came back. If sending fails,
        /// docResponse stays null. ParseResponseFromLDM then catches the resulting error and
        /// returns a response with an empty program list and no transaction ID.
        /// </summary>
        public ECouponResponse SendRequestToLDMBridge(ECouponRequest clientRequest)
        {
            XmlDocument docResponse = null;
            var bridgeService = CreateBridgeService();
            // This setting applies only to this call's own service; confirmations build a fresh
            // service without this line.
            bridgeService.Settings.HideRxNumber = true;
            XmlDocument request = BuildRequestToLDM(clientRequest);
            try
            {
                Logger.Info("Sending Request to LDM");
                Logger.Info(request.InnerXml);
                docResponse = bridgeService.SendRequest(request);
                Logger.Info("Response received from LDM");
                Logger.Info(docResponse.InnerXml);
            }
            catch (Exception err)
            {
                Logger.Error("Error sending request to LDM: " + err.Message);
                Logger.Error(err.StackTrace);
            }
            return ParseResponseFromLDM(docResponse);
        }

        /// <summary>
        /// The bridge's reply is discarded, and build or send failures are only logged, so the
        /// caller cannot tell whether the confirmation arrived. The request XML is logged only
        /// after a send that did not throw.
        /// </summary>
        public void SendConfirmationToLDMBridge(ECouponConfirmation confirmation)
        {
            try
            {
                var bridgeService = CreateBridgeService();
                var request = BuildConfirmation(confirmation);
                bridgeService.SendRequest(request);
                Logger.Info("Confirmation sent to LDM");
                Logger.Info(request.InnerXml);
            }
            catch (Exception err)
            {
                Logger.Error("Error sending confirmation to LDM: " + err.Message);
                Logger.Error(err.StackTrace);
            }
        }

        /// <summary>
        /// Produces a request root that carries the portal ID and cache format from settings,
        /// followed by rxNumber, productNDC, patient and location, in that order. A null
        /// Prescription, Patient or Provider throws inside the try. The error is logged, and the
        /// partly built document is still returned and sent.
        /// </summary>
        private XmlDocument BuildRequestToLDM(ECouponRequest clientRequest)
        {
            var request = new XmlDocument();
            try
            {
                XmlTool xml = new XmlTool(request);
                request.AppendChild(request.CreateXmlDeclaration("1.0", "utf-8", null));
                XmlElement xmlRequest = request.CreateElement("request");
                xmlRequest.Attributes.SetNamedItem(xml.CreateAttribute("source", "test"));
                xmlRequest.Attributes.SetNamedItem(xml.CreateAttribute("portalID", LDMPortalID));
                xmlRequest.Attributes.SetNamedItem(xml.CreateAttribute("format", LDMCacheFormats));
                xmlRequest.Attributes.SetNamedItem(xml.CreateAttribute("output", "external"));
                request.AppendChild(xmlRequest);

                XmlTool.EnsurePath(xmlRequest, "rxNumber").InnerText = clientRequest.Prescription.MedicationUniqId;
                XmlTool.EnsurePath(xmlRequest, "productNDC").InnerText = clientRequest.Prescription.ProductNdc;

                XmlElement patientTag = request.CreateElement("patient");
                xmlRequest.AppendChild(patientTag);
                XmlTool.EnsurePath(patientTag, "code").InnerText = clientRequest.Patient.PatientId;
                XmlTool.EnsurePath(patientTag, "firstName").InnerText = clientRequest.Patient.FirstName;
                XmlTool.EnsurePath(patientTag, "lastName").InnerText = clientRequest.Patient.LastName;
                // Age is formatted with the current UI culture, not the invariant culture.
                XmlTool.EnsurePath(patientTag, "age").InnerText = clientRequest.Patient.Age.ToString(CultureInfo.CurrentUICulture);
                XmlTool.EnsurePath(patientTag, "gender").InnerText = clientRequest.Patient.Gender;
                XmlTool.EnsurePath(patientTag, "preference").InnerText = clientRequest.Patient.CommunicationPreference;

                // The diagnoses element is added only when a diagnosis code is present, and it
                // holds a single diagnosis.
                if (!string.IsNullOrEmpty(clientRequest.Patient.DiagnosisCode))
                {
                    XmlElement diagnosesTag = request.CreateElement("diagnoses");
                    patientTag.AppendChild(diagnosesTag);
                    XmlTool.EnsurePath(diagnosesTag, "diagnosis").InnerText = clientRequest.Patient.DiagnosisCode;
                }

                XmlElement locationTag = request.CreateElement("location");
                xmlRequest.AppendChild(locationTag);
                XmlTool.EnsurePath(locationTag, "code").InnerText = clientRequest.Provider.LocationId;
                XmlTool.EnsurePath(locationTag, "name").InnerText = clientRequest.Provider.PracticeName;
                XmlTool.EnsurePath(locationTag, "address").InnerText = clientRequest.Provider.Address;
                XmlTool.EnsurePath(locationTag, "city").InnerText = clientRequest.Provider.City;
                XmlTool.EnsurePath(locationTag, "state").InnerText = clientRequest.Provider.State;
                XmlTool.EnsurePath(locationTag, "zip").InnerText = clientRequest.Provider.ZipCode;
                XmlTool.EnsurePath(locationTag, "doctorCode").InnerText = clientRequest.Provider.ProviderNPI;
            }
            catch (Exception err)
            {
                Logger.Error("Error building request to LDM: " + err.Message);
                Logger.Error(err.StackTrace);
            }
            return request;
        }

        /// <summary>
        /// Writes a confirmation root with the transaction ID and a single program entry under
        /// programs. As in the request builder, an error is logged and the partial document is
        /// returned.
        /// </summary>
        private static XmlDocument BuildConfirmation(ECouponConfirmation confirmation)
        {
            var request = new XmlDocument();
            try
            {
                var xml = new XmlTool(request);
                request.AppendChild(request.CreateXmlDeclaration("1.0", "utf-8", null));

                XmlElement xmlRequest = request.CreateElement("confirmation");
                xmlRequest.Attributes.SetNamedItem(xml.CreateAttribute("transactionID", confirmation.TransactionId));
                request.AppendChild(xmlRequest);

                XmlElement programsTag = request.CreateElement("programs");
                xmlRequest.AppendChild(programsTag);

                XmlElement programTag = request.CreateElement("program");
                programTag.Attributes.SetNamedItem(xml.CreateAttribute("id", confirmation.ProgramId));
                programsTag.AppendChild(programTag);
            }
            catch (Exception err)
            {
                Logger.Error("Error building confirmation to LDM: " + err.Message);
                Logger.Error(err.StackTrace);
            }
            return request;
        }

        /// <summary>
        /// Maps an image name from the response to a full path inside the cache folder, or returns
        /// null if it resolves outside it. With cache C:\cache, "a.gif" gives C:\cache\a.gif.
        /// "..\x.gif" resolves to C:\x.gif, and an absolute name keeps its own root because
        /// Path.Combine drops the base, so both fail the prefix test. An empty cache path falls
        /// back to the current directory.
        /// </summary>
        private string ResolveCacheFile(string image)
        {
            string baseDir = Path.GetFullPath(string.IsNullOrEmpty(LDMCachePath) ? "." : LDMCachePath);
            // The trailing separator stops a sibling such as C:\cache2 from passing the prefix
            // test for C:\cache. The comparison ignores case.
            string root = baseDir.EndsWith(Path.DirectorySeparatorChar.ToString()) ? baseDir : baseDir + Path.DirectorySeparatorChar;
            string fullPath = Path.GetFullPath(Path.Combine(baseDir, image));
            return fullPath.StartsWith(root, StringComparison.OrdinalIgnoreCase) ? fullPath : null;
        }

        /// <summary>
        /// Returns null when the document has no response root or that root lacks transactionID.
        /// Otherwise each program node becomes one PatientSavingsProgram. Any exception is logged,
        /// and the response built up to that point is returned.
        /// </summary>
        private ECouponResponse ParseResponseFromLDM(XmlDocument doc)
        {
            var resp = new ECouponResponse
            {
                Programs = new List<PatientSavingsProgram>(),
                Source = "LDM"
            };
            try
            {
                XmlNode xmlResponse = doc.SelectSingleNode("/response");
                XmlNodeList xNodeList = doc.SelectNodes("/response/programs/program");
                if (xmlResponse == null)
                    return null;
                if (xNodeList == null)
                    return null;
                if (xmlResponse.Attributes == null || xmlResponse.Attributes["transactionID"] == null)
                    return null;

                var transId = xmlResponse.Attributes["transactionID"].Value;
                resp.TransactionId = transId;

                foreach (XmlNode xNode in xNodeList)
                {
                    var program = new PatientSavingsProgram();
                    if (xNode.Attributes != null)
                    {
                        if (xNode.Attributes["id"] != null)
                            program.ProgramId = xNode.Attributes["id"].Value;
                        var name = XmlBinder.Eval(xNode, "name");
                        if (name != null)
                            program.ProgramName = name;
                        var paymentNotes = XmlBinder.Eval(xNode, "paymentNotes");
                        if (paymentNotes != null)
                            program.ProgramNotes = paymentNotes;
                        // The type depends only on paymentNotes: missing or empty notes give
                        // SAVINGS, and any text gives SCRIPTGUIDE.
                        program.ProgramType = string.IsNullOrEmpty(paymentNotes) ? PatientSavingsProgramType.SAVINGS : PatientSavingsProgramType.SCRIPTGUIDE;
                        var image = XmlBinder.Eval(xNode, "image");
                        if (image != null)
                        {
                            // Only paths inside the cache folder are read. A file that cannot be
                            // read is logged, and the program is still added without an image.
                            var imagePath = ResolveCacheFile(image);
                            if (imagePath != null)
                            {
                                try
                                {
                                    program.PrintableImage = File.ReadAllBytes(imagePath);
                                }
                                catch (IOException err)
                                {
                                    Logger.Error("Error reading LDM image " + image + ": " + err.Message);
                                }
                            }
                            else
                                Logger.Error("Image path outside LDM cache folder ignored: " + image);
                        }
                        // Every program gets the configured cache format string, whether or not an
                        // image was loaded.
                        program.ImageFormat = LDMCacheFormats;
                        resp.Programs.Add(program);
                    }
                }
            }
            catch (Exception err)
            {
                Logger.Error("Error parsing response from LDM: " + err.Message);
                Logger.Error(err.StackTrace);
            }
            return resp;
        }
    }
}
