/*
 * Drives a contact-details dialog that ends in a client certificate request. The constructor loads
 * the locally stored contact record into the presenter and subscribes to its close and save
 * events. On save, the handler copies the presenter's record into a fresh object and stores the
 * record locally as XML. It then requests a TLS client certificate over a transport built from
 * repository settings, installs the result, and reports progress and outcome through the
 * presenter's messages and SuccessFlag. ValidateData checks the required fields of the same shared
 * CurrentInfo.
 */
using System;
using System.Linq;
using System.Windows.Forms;

using GalraNo.NextMD.Core;

using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Models;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.ClientObjects;
using GalraNo.NextMD.Certificates;
using GalraNo.NextMD.Transport;

namespace GalraNo.NextMD.Models
{
    public class ZENDAVOContactModel : DataModelBase
    {
        /// <summary>
        /// Result of ValidateData; numbering starts at 1, so default(Validity), which is 0, matches
        /// no named value.
        /// </summary>
        public enum Validity
        {
            Valid = 1,
            OrganizationNameNotEntered = 2,
            AdministratorNameNotEnetered = 3,
            AddressLine1NotEntered = 4,
            CityNotEntered = 5,
            StateNotEntered = 6,
            CountryNotEntered = 7,
            EmailNotEntered = 8,
            ContactNumberNotEntered = 9
        }

        /// <summary>
        /// The view this model serves; its CurrentInfo is the contact record shared by the
        /// constructor, the save handler and ValidateData.
        /// </summary>
        private INCSCertificateContactModel m_Presenter;

        #region Constructor

        public ZENDAVOContactModel(INCSCertificateContactModel presenter)
        {
            m_Presenter = presenter;

            m_Presenter.OnClose += new EventClose(presenter_OnClose);
            m_Presenter.OnSaveContact += new EventSaveContact(presenter_OnSaveContact);
            
            // Session comes from DataModelBase; the record from GetLocalContactInfo both fills the
            // dialog and is registered as the default contact info.
            CertificateManager manager = new CertificateManager(Session);

            ZENDAVOContactInfo contactInfo = manager.GetLocalContactInfo();
            m_Presenter.CurrentInfo = contactInfo;

            ZENDAVOContactInfo.SetDefaultContactInfo(contactInfo);
        }
        #endregion Constructor

        #region Presenter event handlers

        private void presenter_OnSaveContact()
        {
            try
            {
                ZENDAVOContactInfo currentInfo = m_Presenter.CurrentInfo;

                CertificateManager manager = new CertificateManager(Session);
                ZENDAVOContactInfo CertInfo = new ZENDAVOContactInfo();

                // With no current record, CertInfo stays a new empty object and is still sent with
                // the certificate request.
                if (!ReferenceEquals(currentInfo, null))
                {

                    // A missing Id is generated on the presenter's own record, so the locally
                    // saved XML, the copy sent to the server and the record given to
                    // SaveCertificateLocal all carry the same Id.
                    if (String.IsNullOrEmpty(((NGWebNameValuePair)currentInfo).Id)) ((NGWebNameValuePair)currentInfo).Id = Guid.NewGuid().ToString();

                    ((NGWebNameValuePair)CertInfo).Id = ((NGWebNameValuePair)currentInfo).Id;
                    CertInfo.AddressLine1 = currentInfo.AddressLine1;
                    CertInfo.AddressLine2 = currentInfo.AddressLine2;
                    CertInfo.AdminName = currentInfo.AdminName;
                    CertInfo.City = currentInfo.City;
                    CertInfo.ContactNumber = currentInfo.ContactNumber;
                    CertInfo.Country = currentInfo.Country;
                    CertInfo.EmailAddress = currentInfo.EmailAddress;
                    CertInfo.OrganizationName = currentInfo.OrganizationName;
                    CertInfo.State = currentInfo.State;
                    CertInfo.ZipCode = currentInfo.ZipCode;
                    CertInfo.GCNumber = currentInfo.GCNumber;
                }

                m_Presenter.ShowMessage("Saving the contact information on the server");

                m_Presenter.ShowMessage("Requesting a new certificate from the server");

                // The presenter's record, not the copy, is what gets serialized and stored
                // locally.
                string InfoAsString = SerializationUtility.ToXml(currentInfo);

                UtilityFunctions.SaveContactInfo(InfoAsString);

                RepositorySettings settings = new RepositorySettings();

                IMessageTransport transport =
                    TransportLayerFactory.Create(settings.CompressionEnabled,
                                                 settings.ServerAddress,
                                                 string.Empty,
                                                 enumCertificateTypes.TLSClient,
                                                 settings.TcpipPort,
                                                 settings.ServiceOverride,
                                                 settings.ProxyServer,
                                                 string.Empty,
                                                 settings.ServerDBProfile,
                                                 string.Empty);
                
                // The request carries CertInfo, the copy built above, while the install below uses
                // currentInfo.
                string certificate = transport.GetCertificate(settings.ServerDBProfile, CertInfo);

                m_Presenter.ShowMessage("Installing the certificate on the local machine");

                manager.SaveCertificateLocal(certificate, (INCSContactInfo)currentInfo);

                m_Presenter.ShowMessage("Successfull installed the certificate");

                // The default is updated only after the certificate is saved; an earlier exception
                // skips this and leaves SuccessFlag false.
                ZENDAVOContactInfo.SetDefaultContactInfo(currentInfo);

                m_Presenter.SuccessFlag = true;
            }
            catch (Exception x)
            {
				// Any failure in serializing, saving, the server call or the install ends here;
				// steps already completed are not undone.
				m_Presenter.ShowMessage("Error saving ZENDAVO certificate.\r\n" + x.Message);
                m_Presenter.SuccessFlag = false;
            }
        }

        private void presenter_OnClose()
        {

        }

        /// <summary>
        /// Checks required fields in a fixed order and returns the first that is null or empty;
        /// AddressLine2, ZipCode and GCNumber are not checked. Example: with OrganizationName and
        /// City both empty, the result is OrganizationNameNotEntered.
        /// </summary>
        public Validity ValidateData()
        {
            if (String.IsNullOrEmpty(m_Presenter.CurrentInfo.OrganizationName)) return Validity.OrganizationNameNotEntered;
            if (String.IsNullOrEmpty(m_Presenter.CurrentInfo.AdminName)) return Validity.AdministratorNameNotEnetered;
            if (String.IsNullOrEmpty(m_Presenter.CurrentInfo.AddressLine1)) return Validity.AddressLine1NotEntered;
            if (String.IsNullOrEmpty(m_Presenter.CurrentInfo.City)) return Validity.CityNotEntered;
            if (String.IsNullOrEmpty(m_Presenter.CurrentInfo.State)) return Validity.StateNotEntered;
            if (String.IsNullOrEmpty(m_Presenter.CurrentInfo.Country)) return Validity.CountryNotEntered;
            if (String.IsNullOrEmpty(m_Presenter.CurrentInfo.EmailAddress)) return Validity.EmailNotEntered;
            if (String.IsNullOrEmpty(m_Presenter.CurrentInfo.ContactNumber)) return Validity.ContactNumberNotEntered;
            return Validity.Valid;

        }
        #endregion Presenter event handlers
    }
}
