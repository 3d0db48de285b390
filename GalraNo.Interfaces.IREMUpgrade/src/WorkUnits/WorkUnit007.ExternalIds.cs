using System;
using System.Xml.Linq;
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.IREMUpgrade.Contracts;
using GalraNo.Data;
using System.Linq;
using GalraNo.Core;
using System.Xml.XPath;

namespace GalraNo.Interfaces.IREMUpgrade.WorkUnits
{
    /// <summary>
    /// Wraps each externalID under patientInfo ids, the first insurance's insuredsIDNumber and the
    /// first guarantor's ids in a new externalIDs container, tagged with the sending system's id.
    /// </summary>
    public class WorkUnit007 : IWorkUnit
    {
        //This class Upgrades version 5.8 from version 5.7. It takes the <ids><externalID> element from several locations and creates a new <externalIDs> element and adds the
        // <externalSystemId> in each. This it reviews <patientInfo>, <insurance>, and <guarantor>. 
        public UpgradeActivity ExecuteWorkUnit (XDocument xDocument, string queueId)
        {
            try
            {
                DateTime start = DateTime.Now;


                XElement root = xDocument.Element("iREM");
                if (root == null)
                {
                    return new UpgradeActivity(ActivityIndicator.Failure, 1.3, "5.8", "Failed to find root iREM");
                }
                // Read before demographics is checked; a missing header, externalSystem or id
                // throws and becomes a Failure.
                var externalSystemId = root.Element("header").Element("externalSystem").Element("id").Value;

                XElement demographics = root.Element("demographics");
                if (demographics == null)
                {
                    return new UpgradeActivity(ActivityIndicator.Failure, 1.3, "5.8", "Failed to find root demographics");
                }

                // this loop run through the <demographics> element and grabs all elements underneath that are <patientInfo>, <insurance>, and <guarantor>
                foreach (XElement element in demographics.Elements())
                {
                    if (element != null)
                    {                        
                        XElement IdElement = null;
                        switch(element.Name.ToString())
                        {
                            case ("patientInfo"):
                                if (element.Element("ids") == null)
                                {
                                    // Inside the switch, continue moves on to the next
                                    // demographics child without calling MoveUpgrade.
                                    continue;
                                }
                                IdElement = element.Element("ids");
                                break;
                            case ("insurances"):
                                // An insurances element with no insurance child is skipped.
                                if (element.Element("insurance") == null || element.Element("insurance").Element("insuredsIDNumber") == null)
                                {
                                    continue;
                                }
                                IdElement = element.Element("insurance").Element("insuredsIDNumber");
                                break;
                            case ("guarantors"):
                                if (element.Element("guarantor").Element("ids") != null)
                                {
                                    IdElement = element.Element("guarantor").Element("ids");
                                }
                                break;
                        }
                        // pass in the required element and the externalSystemId.
                        MoveUpgrade(IdElement, externalSystemId);                  
                    }
                }   // iterates to the next patientInfo, insurance, or guarantor
                return new UpgradeActivity(ActivityIndicator.Success, 0.00, "Moved externalID to new externalIDs node.")
                {
                    DateStarted = start,
                    DateEnded = DateTime.Now
                };
            }
            catch (Exception e)
            {
                return new UpgradeActivity(ActivityIndicator.Failure, 0.00, e.ToString());
            }
        }

        //This method creates a new element ie <externalIDs>
        private void CreateNewChildElement (XElement parentElement, XElement previousChildElement)
        {
            XElement externalIds = new XElement("externalIDs");
            // Adds a copy because the externalID still has its parent; the caller removes the
            // original afterwards.
            externalIds.Add(previousChildElement);
            parentElement.Add(externalIds);
        }

        // this method takes the <externalID> element and adds <externalSystemId> with its value and then
        // returns the <externalID> element to be added to a new <externalIDs> element
        private XElement GetExternalIdNode (XElement element, string externalSystemId)
        {
            // The tag is added before the copy is made, so the copy inside externalIDs carries
            // externalSystemID too.
            XElement externalSystemIdElement = new XElement("externalSystemID", externalSystemId);
            element.Element("externalID").Add(externalSystemIdElement);
            return element.Element("externalID");
        }

        // method to move <ids><externalID> element underneath the <externalIDs> element 
        private void MoveUpgrade ( XElement element, string externalSystemId)
        {

            // Only the first externalID is moved. A rerun finds none left directly under the
            // element and does nothing.
            if (element != null && element.Element("externalID") != null)
            {
                XElement externalIdElement = GetExternalIdNode(element, externalSystemId);
                // this method creates the new <externalIDs>
                CreateNewChildElement(element, externalIdElement);
                // removes the old node so no duplicates exist in the xml document.
                externalIdElement.Remove(); 
            }
        }
    }

}
