using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    /// <summary>
    /// Connects two SIG clauses: AND or OR.
    /// </summary>
    internal class ANDOR : SchemaString
    {
        internal ANDOR()
        {
        }

        internal ANDOR(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal ANDOR(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Connects two SIG clauses: AND, OR or TO.
    /// </summary>
    internal class ANDORTO : SchemaString
    {
        internal ANDORTO()
        {
        }

        internal ANDORTO(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal ANDORTO(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Connects two SIG clauses: AND, OR or THEN.
    /// </summary>
    internal class ANDORTHEN : SchemaString
    {
        internal ANDORTHEN()
        {
        }

        internal ANDORTHEN(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal ANDORTHEN(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Connects two SIG clauses: AND, OR or NOT.
    /// </summary>
    internal class ANDORNOT : SchemaString
    {
        internal ANDORNOT()
        {
        }

        internal ANDORNOT(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal ANDORNOT(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Address text of up to 35 characters.
    /// </summary>
    internal class AlphaNumeric35Type : SchemaString
    {
        internal AlphaNumeric35Type()
        {
        }

        internal AlphaNumeric35Type(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal AlphaNumeric35Type(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Address code of up to 3 characters.
    /// </summary>
    internal class AlphaNumeric3Type : SchemaString
    {
        internal AlphaNumeric3Type()
        {
        }

        internal AlphaNumeric3Type(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal AlphaNumeric3Type(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Refill quantity value.
    /// </summary>
    internal class Value3 : SchemaString
    {
        internal Value3()
        {
        }

        internal Value3(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal Value3(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Status or error description code.
    /// </summary>
    internal class DescriptionCodeType : SchemaString
    {
        internal DescriptionCodeType()
        {
        }

        internal DescriptionCodeType(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal DescriptionCodeType(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Patient location code.
    /// </summary>
    internal class CodeWithOriginalText : SchemaString
    {
        internal CodeWithOriginalText()
        {
        }

        internal CodeWithOriginalText(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal CodeWithOriginalText(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Patient location code.
    /// </summary>
    internal class CodeWithOriginalText2 : SchemaString
    {
        internal CodeWithOriginalText2()
        {
        }

        internal CodeWithOriginalText2(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal CodeWithOriginalText2(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Reason given when a drug use evaluation is acknowledged.
    /// </summary>
    internal class _AcknowledgementReasonType : SchemaString
    {
        internal _AcknowledgementReasonType()
        {
        }

        internal _AcknowledgementReasonType(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal _AcknowledgementReasonType(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Pharmacy store name.
    /// </summary>
    internal class StoreNameType : SchemaString
    {
        internal StoreNameType()
        {
        }

        internal StoreNameType(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal StoreNameType(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Free text of a duration.
    /// </summary>
    internal class StUed051TextCoreType : SchemaString
    {
        internal StUed051TextCoreType()
        {
        }

        internal StUed051TextCoreType(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal StUed051TextCoreType(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Pharmacy specialty code.
    /// </summary>
    internal class SpecialtyType : SchemaString
    {
        internal SpecialtyType()
        {
        }

        internal SpecialtyType(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal SpecialtyType(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Identifier of up to 15 characters.
    /// </summary>
    internal class Identifier15Type : SchemaString
    {
        internal Identifier15Type()
        {
        }

        internal Identifier15Type(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal Identifier15Type(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Qualifier of a co-agent code.
    /// </summary>
    internal class CoAgentQualifierType : SchemaString
    {
        internal CoAgentQualifierType()
        {
        }

        internal CoAgentQualifierType(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal CoAgentQualifierType(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Qualifier of a co-agent code in a medication history.
    /// </summary>
    internal class CoAgentQualifierType2 : SchemaString
    {
        internal CoAgentQualifierType2()
        {
        }

        internal CoAgentQualifierType2(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal CoAgentQualifierType2(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Clinical significance code of a drug use evaluation.
    /// </summary>
    internal class ClinicalSignificanceCodeType : SchemaString
    {
        internal ClinicalSignificanceCodeType()
        {
        }

        internal ClinicalSignificanceCodeType(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal ClinicalSignificanceCodeType(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Clinical significance code of a drug use evaluation in a medication history.
    /// </summary>
    internal class ClinicalSignificanceCodeType2 : SchemaString
    {
        internal ClinicalSignificanceCodeType2()
        {
        }

        internal ClinicalSignificanceCodeType2(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal ClinicalSignificanceCodeType2(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Qualifier of a diagnosis code.
    /// </summary>
    internal class ClinicalInformationQualifierType : SchemaString
    {
        internal ClinicalInformationQualifierType()
        {
        }

        internal ClinicalInformationQualifierType(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal ClinicalInformationQualifierType(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Flag telling whether a cancel changes the prescription status.
    /// </summary>
    internal class ChangeofPrescriptionStatusFlagType : SchemaString
    {
        internal ChangeofPrescriptionStatusFlagType()
        {
        }

        internal ChangeofPrescriptionStatusFlagType(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal ChangeofPrescriptionStatusFlagType(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Kind of change requested (cancel request).
    /// </summary>
    internal class ChangeRequestTypeType : SchemaString
    {
        internal ChangeRequestTypeType()
        {
        }

        internal ChangeRequestTypeType(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal ChangeRequestTypeType(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Kind of change requested (census request).
    /// </summary>
    internal class ChangeRequestTypeType2 : SchemaString
    {
        internal ChangeRequestTypeType2()
        {
        }

        internal ChangeRequestTypeType2(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal ChangeRequestTypeType2(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Kind of change requested (new prescription request).
    /// </summary>
    internal class ChangeRequestTypeType3 : SchemaString
    {
        internal ChangeRequestTypeType3()
        {
        }

        internal ChangeRequestTypeType3(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal ChangeRequestTypeType3(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Kind of change requested (request).
    /// </summary>
    internal class ChangeRequestTypeType4 : SchemaString
    {
        internal ChangeRequestTypeType4()
        {
        }

        internal ChangeRequestTypeType4(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal ChangeRequestTypeType4(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Reason code of an approval.
    /// </summary>
    internal class ApprovalReasonCodeType : SchemaString
    {
        internal ApprovalReasonCodeType()
        {
        }

        internal ApprovalReasonCodeType(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal ApprovalReasonCodeType(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// A date without time (yyyy-mm-dd).
    /// </summary>
    internal class SimpleDateType : SchemaDate
    {
        internal SimpleDateType()
        {
        }

        internal SimpleDateType(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal SimpleDateType(SchemaDate newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// A decimal number.
    /// </summary>
    internal class DecimalType : SchemaDecimal
    {
        internal DecimalType()
        {
        }

        internal DecimalType(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal DecimalType(SchemaDecimal newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }
}
