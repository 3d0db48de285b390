/*
 * Exposes HL7DemographicsFormatter's employer GT1 population to tests. PopulateGuarNode writes an
 * Employer's company name, address, phone and email into the employer paths of a guarantor EZNode,
 * and the employer's contact name into its name paths. PopulateEmpolyerGT1 passes a GT1 element
 * and such a node straight to the inherited PopulateEmployerGT1.
 */
using Dravonix.Symphonia3;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Data;
using GalraNo.EMR.Data;

using NUnit.Framework;

using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DataModel.Authorization;
using GalraNo.Interfaces.DataModel.Citizenship;
using GalraNo.Interfaces.DataModel.Encounter;
using GalraNo.Interfaces.DataModel.Facility;
using GalraNo.Interfaces.DataModel.Guarantor;
using GalraNo.Interfaces.DataModel.PatientInformation;
using GalraNo.Interfaces.DataModel.Payer;
using GalraNo.Interfaces.DataModel.Payment;
using GalraNo.Interfaces.DataModel.Person;
using GalraNo.Interfaces.DataModel.Provider;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.RosettaMgr.IDOptions;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// Deriving from the formatter is what lets the public wrappers reach its inherited members.
    /// </summary>
    public class TestGT1Formatter : HL7DemographicsFormatter
    {
        public TestGT1Formatter(AgentInfo agentInfo)
            : base(agentInfo)
        {
        }

        /// <summary>
        /// Adds no logic of its own; the GT1 output comes entirely from the inherited method.
        /// </summary>
        public void PopulateEmpolyerGT1(IMessageElement gt1, EZNode guarantor)
        {
            PopulateEmployerGT1(gt1, guarantor);
        }


        /// <summary>
        /// Each path is relative to guarNode, with / separating nested elements, as in
        /// employerContactInfo/address/city.
        /// </summary>
        public void PopulateGuarNode(EZNode guarNode, Employer employer)
        {

            // Employer
            guarNode.SetNodeValue("employerID", employer.EmployerID);
            guarNode.SetNodeValue("employerName/lastName", employer.Name);
            guarNode.SetNodeValue("employerContactInfo/address/addr1", employer.AddressLine1);
            guarNode.SetNodeValue("employerContactInfo/address/addr2", employer.AddressLine2);
            guarNode.SetNodeValue("employerContactInfo/address/city", employer.City);
            guarNode.SetNodeValue("employerContactInfo/address/state", employer.State);
            // CountryID and CountyID are turned into text with ToString; the other fields are set
            // as they are.
            guarNode.SetNodeValue("employerContactInfo/address/countryID", employer.CountryID.ToString());
            guarNode.SetNodeValue("employerContactInfo/address/countyID", employer.CountyID.ToString());
            guarNode.SetNodeValue("employerContactInfo/address/zip", employer.Zip);
            guarNode.SetNodeValue("employerContactInfo/work/number", employer.Phone);
            guarNode.SetNodeValue("employerContactInfo/work/extension", employer.PhoneExt);
            guarNode.SetNodeValue("employerContactInfo/email", employer.EmailAddress);

            // Contact
            guarNode.SetNodeValue("name/lastName", employer.ContactLastName);
            guarNode.SetNodeValue("name/firstName", employer.ContactFirstName);
            guarNode.SetNodeValue("name/middleName", employer.ContactMiddleName);
            guarNode.SetNodeValue("employerContactInfo/work/number", employer.Phone);
            guarNode.SetNodeValue("employerContactInfo/work/extension", employer.PhoneExt);
        }
    }
}
