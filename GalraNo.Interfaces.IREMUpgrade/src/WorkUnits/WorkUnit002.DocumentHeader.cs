/*
 * Adds a documentHeader block to the first document of the first encounter in an iREM XML
 * document, but only when the header purpose is "Document". ExecuteWorkUnit loads the queue row,
 * skips files that are not Document type or already have a header, and otherwise builds the header
 * from the row's internal_msg XML. AddNewDocumentHeader creates five empty child elements, then
 * PopulateHeaderValues fills them from the internal message and removes the ID children it has no
 * data for. The helpers wrap and rethrow their errors, and ExecuteWorkUnit turns any exception
 * into a Failure activity.
 */
using System;
using System.Xml.Linq;
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.IREMUpgrade.Contracts;
using GalraNo.Data;
using System.Linq;
using GalraNo.Core;
using GalraNo.Interfaces.IREMUpgrade;


namespace GalraNo.Interfaces.IREMUpgrade.WorkUnits
{
    public class WorkUnit002 : IWorkUnit
    {

        public UpgradeActivity ExecuteWorkUnit (XDocument xDocument, string queueId)
        {
            try
            {
                // The start time is taken before the queue lookup, so the reported duration
                // includes that lookup.
                DateTime start = DateTime.Now;
                // The queue row is read before any check is made; its internal_msg column later
                // supplies the header values.
                SmartRow queueRow = IREMUpgradeDatabaseManager.GetQueueInterfaceRow(queueId);

                //Do not upgrade any iREM file that does not have a purpose/Document
                if(!xDocument.Element("iREM").Element("header").Element("purpose").Value.Equals("Document"))
                {
                    // Skipped leaves the document unchanged; if the header or purpose element is
                    // missing, the check above throws first and the catch reports Failure.
                    return new UpgradeActivity(ActivityIndicator.Skipped, 0.00, "Not Document type.")
                    {
                        DateStarted = start,
                        DateEnded = DateTime.Now
                    };
                }
                // The existing-header check makes a second run over the same document a Skipped
                // no-op.
                if (HeaderExists(xDocument))
                {
                    return new UpgradeActivity(ActivityIndicator.Skipped, 0.00, "Creation of Document Header; Node already exists.")
                    {
                        DateStarted = start,
                        DateEnded = DateTime.Now
                    };
                }
                // internal_msg is expected to hold an iREM XML string; a parse error or missing
                // element there is wrapped by the helpers and ends as Failure.
                AddNewDocumentHeader(xDocument, queueRow["internal_msg"].GetString());
                return new UpgradeActivity(ActivityIndicator.Success, 0.00, "Added Document Header")
                {
                    DateStarted = start,
                    DateEnded = DateTime.Now
                };
            }
            catch (Exception e)
            {
                // The failure result carries the whole exception text, including wrapped inner
                // exceptions, and sets no start or end dates.
                return new UpgradeActivity(ActivityIndicator.Failure, 0.00, e.ToString());
            }
        }
        /// <summary>
        /// XElement.Element returns only the first matching child, so only the first encounter's
        /// first document is checked; the result stays false when iREM or encounters is absent.
        /// </summary>
        private static bool HeaderExists (XDocument xDocument)
        {
            bool result = false;
            if (xDocument.Element("iREM") != null)
            {
                if (xDocument.Element("iREM").Element("encounters") != null)
                {
                    if (xDocument.Element("iREM").Element("encounters").Element("encounter").Element("documents") != null)
                    {
                        if (xDocument.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader") != null)
                        {
                            result = true;
                        }
                    }
                }
            }
            return result;
        }
        private static void AddNewDocumentHeader (XDocument xDocument, string internalMsg)
        {
            try
            {
                //if Header, Name, DOB, Other ID, External ID, and Description are missing in iREM document then add them
                if (xDocument.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader")==null)
                {
                    // The new documentHeader is appended after the document's existing children.
                    xDocument.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Add(new XElement("documentHeader"));
                    // Children are added in a fixed order: name, DOB, other ID, external ID,
                    // description. Later SetElementValue calls fill them in place, so this is also
                    // the order in the output.
                    xDocument.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader")
                        .Add(new XElement("patientNameHeader"));
                    xDocument.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader")
                        .Add(new XElement("patientDobHeader"));
                    xDocument.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader")
                        .Add(new XElement("patientOtherIdHeader"));
                    xDocument.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader")
                        .Add(new XElement("patientExternalIdHeader"));
                    xDocument.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader")
                        .Add(new XElement("descriptionHeader"));
                    // Population must come after creation, because PopulateHeaderValues sets and
                    // removes these children and would throw if they were missing.
                    PopulateHeaderValues(xDocument, internalMsg);
                }
            }
            catch (Exception e)
            {
                // The original exception is kept as the inner exception, so the e.ToString() in
                // ExecuteWorkUnit still shows its cause.
                throw new Exception("error in WorkUnit002.AddNewDocumentHeader ", e);
            }
        }

        //Populates document header values from the data in internal msg
        private static void PopulateHeaderValues (XDocument xDocument, string internalMsg)
        {
            try
            {
                string headerId = String.Format("OtherIdNumber: {0}. ", String.Empty);
                string headerEXId = String.Format("ExternalPatientId: {0}. ", String.Empty);
                string MiddleName = String.Empty;
                // PreserveWhitespace keeps whitespace text nodes, so the Value read from each
                // element below includes any surrounding spaces or line breaks.
                XDocument internalMsgDoc = XDocument.Parse(internalMsg, LoadOptions.PreserveWhitespace);
                // dob and description are required: if either element is missing, reading .Value
                // throws and the whole work unit fails.
                string headerDob = String.Format("DateOfBirth: {0}. ", internalMsgDoc.Element("iREM").Element("demographics").Element("patientInfo").Element("dob").Value);
                string headerDesc = String.Format("Description: {0}. ", internalMsgDoc.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("description").Value);

                if(internalMsgDoc.Element("iREM").Element("demographics").Element("patientInfo").Element("name").Element("middleName") != null)
                {
                    MiddleName = internalMsgDoc.Element("iREM").Element("demographics").Element("patientInfo").Element("name").Element("middleName").Value;
                }                

                // When there is no middle name it stays empty, so firstName Ann and lastName Lee
                // give "Name: Ann  Lee. " with two spaces.
                string headerName = String.Format("Name: {0} {1} {2}. ", internalMsgDoc.Element("iREM").Element("demographics").Element("patientInfo").Element("name").Element("firstName").Value, MiddleName, internalMsgDoc.Element("iREM").Element("demographics").Element("patientInfo").Element("name").Element("lastName").Value);
                
                // The ID children end in one of three states: set from the message, left empty, or
                // removed. With no ids element, both are removed.
                if (internalMsgDoc.Element("iREM").Element("demographics").Element("patientInfo").Element("ids") != null)
                {
                    if (internalMsgDoc.Element("iREM").Element("demographics").Element("patientInfo").Element("ids").Element("ngOtherID") != null)
                    {
                        headerId = String.Format("OtherIdNumber: {0}. ", internalMsgDoc.Element("iREM").Element("demographics").Element("patientInfo").Element("ids").Element("ngOtherID").Value);
                        xDocument.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader").SetElementValue("patientOtherIdHeader", headerId);
                    }
                    else
                    {
                        xDocument.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader").Element("patientOtherIdHeader").Remove();
                    }
                    // If externalID exists without an id child, patientExternalIdHeader is neither
                    // set nor removed and stays as an empty element.
                    if (internalMsgDoc.Element("iREM").Element("demographics").Element("patientInfo").Element("ids").Element("externalID") != null)
                    {
                        if (internalMsgDoc.Element("iREM").Element("demographics").Element("patientInfo").Element("ids").Element("externalID").Element("id") != null)
                        {
                            headerEXId = String.Format("ExternalPatientId: {0}. ", internalMsgDoc.Element("iREM").Element("demographics").Element("patientInfo").Element("ids").Element("externalID").Element("id").Value);
                            xDocument.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader").SetElementValue("patientExternalIdHeader", headerEXId);
                        }
                    }
                    else
                    {
                        xDocument.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader").Element("patientExternalIdHeader").Remove();
                    }
                }
                else
                {
                    xDocument.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader").Element("patientExternalIdHeader").Remove();
                    xDocument.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader").Element("patientOtherIdHeader").Remove();
                }
                // Name, DOB and description are written last and always; SetElementValue replaces
                // the content of the existing child rather than adding another one.
                xDocument.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader").SetElementValue("patientNameHeader", headerName);
                xDocument.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader").SetElementValue("patientDobHeader", headerDob);
                xDocument.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader").SetElementValue("descriptionHeader", headerDesc);
            }
            catch (Exception e)
            {
                throw new Exception("error in WorkUnit002.PopulateHeaderValues ", e);
            }
        }       
    }
}
