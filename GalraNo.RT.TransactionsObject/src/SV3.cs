/*
 * Holds three composite elements and eight plain string values and renders them as a
 * DENTAL_SERVICE XML element. The constructor gives every string field an empty value and every
 * composite a fresh instance. A new object therefore renders as the wrapper plus whatever the
 * fresh composites produce. XML writes the elements in a fixed order that interleaves composites
 * and strings, and DataElements hands the object to the inherited RetrieveProperties.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Security;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    [Serializable]
    [System.Runtime.InteropServices.ComVisible(true)]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class SV3 : X12Item, iSV3
    {
        /// <summary>
        /// The fields are declared in the order XML writes them, from the composite procedure
        /// identifier first to the diagnosis pointer last.
        /// </summary>
        private C003 compositeMedicalProcedureIdentifier;
        /// <summary>
        /// Values are held as strings exactly as given, and nothing here parses or checks them.
        /// Both "12.50" and "abc" are stored and written unchanged apart from XML escaping.
        /// </summary>
        private string monetaryAmount;
        private string facilityCodeValue;
        private C006 oralCavityDesignation;
        private string prosthesisCrownOrInlayCode;
        private string quantity;
        private string description;
        private string copayStatusCode;
        private string providerAgreementCode;
        private string yesNoConditionOrResponseCode;
        private C004 compositeDiagnosisCodePointer;

        public SV3()
        {
            // The composites must be non-null for XML, which reads their XML property without a
            // check. The strings start empty, so each is omitted until it is set.
            compositeMedicalProcedureIdentifier = new C003();
            monetaryAmount = string.Empty;
            facilityCodeValue = string.Empty;
            oralCavityDesignation = new C006();
            prosthesisCrownOrInlayCode = string.Empty;
            quantity = string.Empty;
            description = string.Empty;
            copayStatusCode = string.Empty;
            providerAgreementCode = string.Empty;
            yesNoConditionOrResponseCode = string.Empty;
            compositeDiagnosisCodePointer = new C004();

        }

        #region Nested Class Delegates
        /// <summary>
        /// Assigning null to any of the three composite properties makes XML throw a
        /// NullReferenceException when it reaches that element.
        /// </summary>
        public C003 CompositeMedicalProcedureIdentifier
        {
            get { return compositeMedicalProcedureIdentifier; }
            set { compositeMedicalProcedureIdentifier = value; }
        }
        public C006 OralCavityDesignation
        {
            get { return oralCavityDesignation; }
            set { oralCavityDesignation = value; }
        }
        public C004 CompositeDiagnosisCodePointer
        {
            get { return compositeDiagnosisCodePointer; }
            set { compositeDiagnosisCodePointer = value; }
        }
        #endregion
        #region Public Properties
        /// <summary>
        /// A null value is allowed for any string property, because XML treats null like an empty
        /// string and leaves the element out.
        /// </summary>
        public string MonetaryAmount
        {
            get { return monetaryAmount; }
            set { monetaryAmount = value; }
        }
        public string FacilityCodeValue
        {
            get { return facilityCodeValue; }
            set { facilityCodeValue = value; }
        }
        public string ProsthesisCrownOrInlayCode
        {
            get { return prosthesisCrownOrInlayCode; }
            set { prosthesisCrownOrInlayCode = value; }
        }
        public string Quantity
        {
            get { return quantity; }
            set { quantity = value; }
        }
        public string Description
        {
            get { return description; }
            set { description = value; }
        }
        public string CopayStatusCode
        {
            get { return copayStatusCode; }
            set { copayStatusCode = value; }
        }
        public string ProviderAgreementCode
        {
            get { return providerAgreementCode; }
            set { providerAgreementCode = value; }
        }
        public string YesNoConditionOrResponseCode
        {
            get { return yesNoConditionOrResponseCode; }
            set { yesNoConditionOrResponseCode = value; }
        }
        #endregion
        #region Protected overwritten Properties
        public override string XML
        {
            get
            {
                // Scalar values are passed through SecurityElement.Escape, so a Description such
                // as "A&B" renders as "A&amp;B". Composite XML is inserted as-is, because it is
                // already markup.
                StringBuilder xmlString = new StringBuilder("<DENTAL_SERVICE>");
                // Empty composites are skipped by testing their rendered XML. As a result, each
                // composite's XML is computed twice when non-empty: once for the test and once for
                // the output.
                if (!String.IsNullOrEmpty(compositeMedicalProcedureIdentifier.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "COMPOSITE_MEDICAL_PROCEDURE_IDENTIFIER", compositeMedicalProcedureIdentifier.XML); }
                // For example, MonetaryAmount "100" and Quantity "2", with every other element
                // rendering empty, give
                // <DENTAL_SERVICE><MONETARY_AMOUNT>100</MONETARY_AMOUNT><QUANTITY>2</QUANTITY></DENTAL_SERVICE>.
                if (!String.IsNullOrEmpty(monetaryAmount))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "MONETARY_AMOUNT", SecurityElement.Escape(monetaryAmount)); }
                if (!String.IsNullOrEmpty(facilityCodeValue))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "FACILITY_CODE_VALUE", SecurityElement.Escape(facilityCodeValue)); }
                if (!String.IsNullOrEmpty(oralCavityDesignation.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "ORAL_CAVITY_DESIGNATION", oralCavityDesignation.XML); }
                if (!String.IsNullOrEmpty(prosthesisCrownOrInlayCode))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "PROSTHESIS_CROWN_OR_INLAY_CODE", SecurityElement.Escape(prosthesisCrownOrInlayCode)); }
                if (!String.IsNullOrEmpty(quantity))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "QUANTITY", SecurityElement.Escape(quantity)); }
                if (!String.IsNullOrEmpty(description))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "DESCRIPTION", SecurityElement.Escape(description)); }
                if (!String.IsNullOrEmpty(copayStatusCode))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "COPAY_STATUS_CODE", SecurityElement.Escape(copayStatusCode)); }
                if (!String.IsNullOrEmpty(providerAgreementCode))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "PROVIDER_AGREEMENT_CODE", SecurityElement.Escape(providerAgreementCode)); }
                if (!String.IsNullOrEmpty(yesNoConditionOrResponseCode))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "YES_NO_CONDITION_OR_RESPONSE_CODE", SecurityElement.Escape(yesNoConditionOrResponseCode)); }
                if (!String.IsNullOrEmpty(compositeDiagnosisCodePointer.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "COMPOSITE_DIAGNOSIS_CODE_POINTER", compositeDiagnosisCodePointer.XML); }
                // The closing tag is appended unconditionally, so the wrapper is present even when
                // every element is omitted.
                xmlString.Append("</DENTAL_SERVICE>");
                return xmlString.ToString();
            }
        }
        #endregion
        #region Interface implementations
        #region iDataElement (2 of 2)
        /// <summary>
        /// Each read calls the inherited RetrieveProperties with this instance, and the result is
        /// not stored in a field here.
        /// </summary>
        public List<String> DataElements
        {
            get { return RetrieveProperties(this); }
        }
        #endregion
        #endregion
    }
}
