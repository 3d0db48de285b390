using System;
using System.IO;
using System.Text;
using System.Runtime.InteropServices;
using System.Security.Cryptography;

namespace QRFLibrary

{
    /// This is the mpi proxy component of the NET Library that talks to the QRF server (NCPDPBroker) 
    /// The component name is "MPIProxy" and its methods are detailed below
    /// This component uses the methods of a .NET webset to talk to the QRF webservices
    /// It reads the identity of the server from the connect call "Connect", sets up the environment
    /// and prepares the wset

    [ComVisible(true)]
    [Guid("2034EA9F-4295-41fd-9D94-AE5795B15A02")]
    [ClassInterface(ClassInterfaceType.None)]
    public class MPIProxy : IMPIProxy
    {
        private IMPIProxyInternal myService;

        #region "Methods/Functions/Properties/Events"
        public MPIProxy()
        {

        }

        /// <summary>
        /// Call this method to initialize the internal net service component
        /// </summary>
        /// <param name="webServerURL"></param>
        public void Connect(string webServerURL)
        {
            if (webServerURL.ToUpper() == "INTERNAL_TEST_MODE") 
            {
                myService = new LoopbackService();                
            }
            else
            {
                myService = new QRFServiceRef.QRFService();
                ((QRFServiceRef.QRFService)myService).Url = webServerURL;
            }
        }

        /// <summary>
        /// Call this method to create a patient 
        /// </summary>
        /// <param name="filter"></param>
        /// <returns>A patient entity of resulting data from search performed before the patient was created. If null, the create actually failed AND the search failed</returns>
        public Patient CreatePatient(PatientFilter filter, int userID)
        {
            Patient newPatient;
            try
            {
                newPatient = myService.CreatePatient(Encrypt(DateTime.Now.ToUniversalTime().ToString(), "<app-password>"), filter, userID);
            }
            catch (System.Web.Services.Protocols.SoapException wsExp)
            {
                CleanException(wsExp);
                newPatient = null;
            }
            return newPatient;
        }

        /// <summary>
        /// Call this method to find from the internal patient database a patient (or list of patients) that best meet the criteria selected in the patient filter
        /// </summary>
        /// <param name="filter"></param>
        /// <returns>A PatientCollection of patient entities satisying the selection criteria in the patient filter</returns>
        public PatientCollection FindPatient(PatientFilter filter, int userID)
        {
            PatientCollection searchResult;
            try
            {
                
                searchResult = myService.FindPatient(Encrypt(DateTime.Now.ToUniversalTime().ToString(), "<app-password>"), filter, userID);
            }
            catch (System.Web.Services.Protocols.SoapException wsExp)
            {
                CleanException(wsExp);
                searchResult = null;
            }
            return searchResult;            
        }

        public Patient GetPatientIdentifier(PatientFilter filter, int userID)
        {
            Patient newPatient;
            try
            {
                newPatient = myService.GetPatientIdentifier(Encrypt(DateTime.Now.ToUniversalTime().ToString(), "<app-password>"), filter, userID);
            }
            catch (System.Web.Services.Protocols.SoapException wsExp)
            {
                CleanException(wsExp);
                newPatient = null;
            }
            return newPatient;

        }

        /// <summary>
        /// This is a method to clean up all the ADR crap that gets in the error message. 
        /// </summary>
        /// <param name="ex"></param>
        private void CleanException(System.Web.Services.Protocols.SoapException ex)
        {
            string cleanErrMsg;
            try
            {
                cleanErrMsg = ex.Message.Split('\n')[0];
                cleanErrMsg = cleanErrMsg.Substring(cleanErrMsg.IndexOf("-->") + 4);
                if (cleanErrMsg.Contains(":"))
                {
                    cleanErrMsg = cleanErrMsg.Substring(cleanErrMsg.IndexOf(":") + 2);
                }
                else
                {
                    cleanErrMsg = "Unknown or blank error detected, please check log files.";
                }
            }
            catch (Exception)
            {
                throw ex;
            }

            throw new Exception(cleanErrMsg);
        }




        /// <summary>
        /// ADR method to encrypt data using .NET methodology.
        /// </summary>
        /// <param name="clearData"></param>
        /// <param name="Key"></param>
        /// <param name="IV"></param>
        /// <returns></returns>
        private static byte[] Encrypt(byte[] clearData, byte[] Key, byte[] IV)
        {
            MemoryStream ms = new MemoryStream();
            Rijndael alg = Rijndael.Create();
            
            alg.Key = Key;
            alg.IV = IV;
            CryptoStream cs = new CryptoStream(ms, alg.CreateEncryptor(), CryptoStreamMode.Write);
            cs.Write(clearData, 0, clearData.Length);
            cs.Close();

            byte[] encryptedData = ms.ToArray();
            return encryptedData;
        }

        /// <summary>
        /// ADR method to create a base64 encoded encrypted string to send.
        /// </summary>
        /// <param name="clearText"></param>
        /// <param name="Password"></param>
        /// <returns></returns>
        private static string Encrypt(string clearText, string Password)
        {
            
            byte[] clearBytes = System.Text.Encoding.Unicode.GetBytes(clearText);
            PasswordDeriveBytes pdb = new PasswordDeriveBytes(Password, System.Text.Encoding.ASCII.GetBytes("<salt-placeholder>"));
            byte[] encryptedData = Encrypt(clearBytes, pdb.GetBytes(32), pdb.GetBytes(16));
            return Convert.ToBase64String(encryptedData);
            
        }


        #endregion

    }

}
