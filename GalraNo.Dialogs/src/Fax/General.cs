/*
 * Declares the data shapes and the IDispatch contract of a COM-exposed fax component, with no
 * behaviour of its own. Two internal structs group preference values and per-feature permission
 * flags. The _FaxDialog interface lists dialogs, send, record and temp-file operations, and
 * properties, each bound to a fixed DispId. Four int-backed enums give file types, fax kinds,
 * destinations and statuses; the first three of these appear in the interface's signatures.
 */
using System.Runtime.InteropServices;

namespace GalraNo.Dialogs.Fax
{
    /// <summary>
    /// Groups fax preferences. FaxQueuePath and UseAreaCodeRules share names with _FaxDialog
    /// properties, but this struct is internal and does not appear in any interface signature.
    /// </summary>
    internal struct PreferenceSettings
    {
        public string FaxQueuePath;
        public string FaxCoverPageFileName;
        public bool UseAreaCodeRules;
        public bool EnableFaxCoverPage;
        public bool RequireFaxCoverPage;
        public bool SendFaxCoverPagebyDefault;
    }

    /// <summary>
    /// Permission flags, one per feature. The first seven match _FaxDialog properties 36 to 42 by
    /// name; the other six have no property counterpart.
    /// </summary>
    internal struct SecuritySettings
    {
        public bool MultiUserSearch;
        public bool FaxDocument;
        public bool FaxMedication;
        public bool FaxEyeglass;
        public bool FaxAccessory;
        public bool FaxContact;
        public bool FaxNote;
        public bool FaxUpdateNumber;
        public bool FaxImage;
        public bool FaxEditAreaCodeRules;
        public bool FaxPatientEducation;
        public bool FaxLabOrders;
        public bool FaxExternalDoc;
    }


    /// <summary>
    /// Late-bound clients invoke members by these DispId numbers, so renumbering or reusing an id
    /// breaks existing callers even when the names stay the same.
    /// </summary>
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch), GuidAttribute("75E286BD-7283-4b13-9D6E-B0C958BA45AD")]
    public interface _FaxDialog
    {
        [DispId(1)]
        bool ShowSendFaxDialog(string FileName, string PersonID, GalraNo.Dialogs.Fax.enumFaxFileType FileType, GalraNo.Dialogs.Fax.enumFaxType FaxType, GalraNo.Dialogs.Fax.enumFaxDestination DefaultDestination);

        [DispId(2)]
        void ShowFaxStatusDialog(GalraNo.Dialogs.Fax.enumFaxType FaxStatusDefault);

        [DispId(3)]
        string EnterpriseID { get; set; }

        [DispId(4)]
        bool SendFax(string Filename);

        [DispId(5)]
        string AddressLine1 { get; set; }

        [DispId(6)]
        string AddressLine2 { get; set; }

        [DispId(7)]
        string City { get; set; }

        [DispId(8)]
        string State { get; set; }

        [DispId(9)]
        string Zip { get; set; }

        [DispId(10)]
        string PracticeID { get; set; }

        [DispId(11)]
        string FaxNumber { get; set; }

        [DispId(12)]
        string FromUserName { get; set; }

        [DispId(13)]
        string FromEnterpriseName { get; set; }

        [DispId(14)]
        string Comments { get; set; }

        [DispId(15)]
        bool LongDistanceCall { get; set; }

        [DispId(16)]
        bool UseAreaCodeRules { get; set; }

        [DispId(17)]
        bool UseCoverPage { get; set; }

        [DispId(18)]
        string UserID { get; set; }

        /// <summary>
        /// Takes as parameters values that are also exposed as properties (FaxNumber, LocationID,
        /// ToName, FromUserName, Comments, UseCoverPage and others), plus the file, person, file
        /// type and fax type.
        /// </summary>
        [DispId(19)]
        bool SendSilentFax(string FaxNumber, string LocationID, string ToName, string ToEnterprise, string FromUserName, string FromEnterpriseName, bool UseAreaCodeRules, bool LongDistanceCall, string Comments, string FileName, string PersonID, bool UseCoverPage, GalraNo.Dialogs.Fax.enumFaxFileType FileType, GalraNo.Dialogs.Fax.enumFaxType FaxType);


        [DispId(20)]
        string UniqueFaxID { get; set; }

        [DispId(21)]
        string ConnectionString { get; set; }

        [DispId(22)]
        bool AddToFaxResult();

        /// <summary>
        /// The only property with no setter, so COM clients can read this path but not change it.
        /// </summary>
        [DispId(23)]
        string FaxQueuePath { get; }

        [DispId(24)]
        string LocationID { get; set; }

        [DispId(25)]
        string EncID { get; set; }

        [DispId(26)]
        string GetUserTempFolder();

        [DispId(27)]
        string ToName { get; set; }

        [DispId(28)]
        bool DeleteFaxRecord();

        [DispId(29)]
        bool DeleteTempFile(string FileName);

        [DispId(30)]
        string GetTempFaxFileName();

        [DispId(31)]
        string PatientRecordID { get; set; }

        [DispId(32)]
        string ToEnterpriseName { get; set; }


        [DispId(33)]
        bool ShowOptikLocationsOnly { get; set; }

        [DispId(34)]
        bool AddExternalFax(string PersonID, GalraNo.Dialogs.Fax.enumFaxType FaxType);

        [DispId(35)]
        void Close();

        [DispId(36)]
        bool MultiUserSearch { get; set; }

        [DispId(37)]
        bool FaxDocument { get; set; }

        [DispId(38)]
        bool FaxMedication { get; set; }

        [DispId(39)]
        bool FaxEyeglass { get; set; }

        [DispId(40)]
        bool FaxAccessory { get; set; }

        [DispId(41)]
        bool FaxContact { get; set; }

        [DispId(42)]
        bool FaxNote { get; set; }

        [DispId(43)]
        string ShowSearchPharmacyDialog();
        /// <summary>
        /// An overload of DispId 43 that also takes a patient id; its own DispId lets id-based
        /// callers select it.
        /// </summary>
        [DispId(44)]
        string ShowSearchPharmacyDialog(string sPatientId);

    }


    /// <summary>
    /// Members take implicit values from 0 (Provider = 0 through Performing_Entity = 8) and reach
    /// COM callers as ints, so inserting or reordering members changes what existing numbers mean.
    /// </summary>
    public enum  enumFaxDestination:int
    {
        Provider,
        Location,
        Payer,
        Pharmacy,
        Employer,
        Physician,
        Laboratory,
        Patient_Physicians,
        Performing_Entity
    }

    /// <summary>
    /// RPT = 0 through HTML = 7; passed as FileType to ShowSendFaxDialog and SendSilentFax.
    /// </summary>
    public enum enumFaxFileType:int
    {
        RPT,
        HIGHEDIT,
        RTF,
        WORD,
        TIF,
        PDF,
        MULTI,
        HTML
    }
    /// <summary>
    /// All = 0 through External = 4; no _FaxDialog member takes or returns this type.
    /// </summary>
    public enum enumFaxStatus:int
    {
        All,
        Pending,
        Sent,
        Failed,
        External
    }

    /// <summary>
    /// All = 0 through External_Doc = 15. Passed to the send methods, ShowFaxStatusDialog and
    /// AddExternalFax, so the numbering must stay stable.
    /// </summary>
    public enum enumFaxType:int
    {
        All,
        Medication,
        Document,
        Note,
        Accessory,
        Eyeglass,
        Contact,
        Image,
        ICS_Image,
        Report,
        MultiDocument,
        Order_Req,
        Lab_Results,
        Imm_Summary,
        PatEducation,
        External_Doc
    }
}
