/*
 * Declares the managed view of a patient COM object: demographic, provider, marketing, privacy and
 * audit properties, plus PopulateProperties. The interface is marked ComImport with the IDispatch
 * identifier and InterfaceIsIDispatch, so each member call goes through IDispatch late binding.
 * Each property name must therefore match the name the COM object exposes, while declaration order
 * plays no part. Most values travel as strings, dates and timestamps included.
 */
using System;
using System.Runtime.InteropServices;

namespace GalraNo.GaldaRel.JALNOTIA.ComInterop
{
    /// <summary>
    /// INGCPatient Interface wraps the ZENREROPatient COM object
    /// </summary>
    [ComImport, Guid(IID.IDispatch), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface INGCPatient
    {
        // Person Demographic details
        string   PersonID            { get; set; }
        string   MedRecNbr           { get; set; }
        string   EnterpriseID        { get; set; }
        /// <summary>
        /// One of three int properties, with CreatedBy and ModifiedBy; every other property is a
        /// string.
        /// </summary>
        int      PrivacyLevel        { get; set; }
        string   RenderingProvID     { get; set; }
        string   ReferringProvID     { get; set; }
        string   ComanagedProvID     { get; set; }
        string   MrktPlanID          { get; set; }
        string   MrktSourceID        { get; set; }
        string   MrktSourceType      { get; set; }
        string   MrktComments        { get; set; }
        string   PrintStmtInd        { get; set; }
        string   SuppressBillingInd  { get; set; }
        string   GuarType            { get; set; }
        string   GuarID              { get; set; }
        string   FinancialClass      { get; set; }
        string   DefaultLocation     { get; set; }
        string   ContactPersonID     { get; set; }
        string   PracticeID          { get; set; }
        string   PharmacyCode1       { get; set; }
        string   PharmacyCode2       { get; set; }
        string   PreferredProvider   { get; set; }
        string   UserDefined1        { get; set; }
        string   UserDefined2        { get; set; }
        string   UserDefined3        { get; set; }
        string   UserDefined4        { get; set; }
        string   ComanagedInd        { get; set; }
        string   EnrollStatus        { get; set; }
        /// <summary>
        /// Dates like this one are exchanged as strings, and their format is whatever the COM
        /// object supplies; nothing here checks it.
        /// </summary>
        string   LastLetterDate      { get; set; }
        string   LastPrintStatementDate { get; set; }
        string   PrivacyNoticeIssued { get; set; }
        string   PrivacyNoticeReceived { get; set; }
        string   FirstOfficeVisit    { get; set; }
        string   LastOfficeVisit     { get; set; }
        string   NextOfficeVisit     { get; set; }
        string   PrivacyNoticeCodes  { get; set; }
        string   PrivacyNoticeNotes  { get; set; }
        string   TimeStamp           { get; set; }
        int      CreatedBy           { get; set; }
        string   CreateTimestamp     { get; set; }
        /// <summary>
        /// CreatedBy and ModifiedBy are numeric, while their matching CreateTimestamp and
        /// ModifyTimestamp are strings.
        /// </summary>
        int      ModifiedBy          { get; set; }
        string   ModifyTimestamp     { get; set; }

        // Population of above private data members
        void     PopulateProperties();
    }
}
