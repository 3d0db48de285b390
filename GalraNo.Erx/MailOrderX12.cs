// The X12 eligibility (270/271) messages of the mail-order integration (ISA/GS/ST/BHT/HL/NM1/REF/DTP/
// AAA/EB/MSG/EQ/SE/GE/IEA, and the IK4 note of a rejected request) as 138's EligibityCheckV2 builds,
// reads and writes them; written from that caller.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Text;

namespace GalraNo.Erx.MailOrder.X12
{
    /// <summary>Default: the 4010 form of a message; Latest: the 5010 form.</summary>
    public enum enumX12MessageVersion
    {
        Default = 0,
        Latest
    }

    /// <summary>The separators and interchange values a message is written with.</summary>
    public class X12Settings
    {
        public string ElementSeparator = "*";
        public string SegmentSeparator = "~";
        public string ComponentElementSeparator = ":";
        public string RepetitionSeparator = "^";
        public string AuthorizationInformationQualifier = "00";
        public string AuthorizationInformation = string.Empty;
        public string SecurityInformationQualifier = "00";
        public string SecurityInformation = string.Empty;
        public string InterchangeSenderID = string.Empty;
        public string InterchangeReceiverID = string.Empty;
        public string InterchangeControlVersionNumber = "00401";
        public string AcknowledgmentRequested = "0";
    }

    /// <summary>ISA.</summary>
    public class InterchangeControlHeader
    {
        public string AuthorizationInformationQualifier = "00";
        public string AuthorizationInformation = string.Empty;
        public string SecurityInformationQualifier = "00";
        public string SecurityInformation = string.Empty;
        public string SenderInterchangeIDQualifier = "ZZ";
        public string InterchangeSenderID = string.Empty;
        public string ReceiverInterchangeIDQualifier = "ZZ";
        public string InterchangeReceiverID = string.Empty;
        public string InterchangeDate = string.Empty;
        public string InterchangeTime = string.Empty;
        /// <summary>ISA11: the standards id (4010) or the repetition separator (5010).</summary>
        public string InterchangeControlStandardsID = "U";
        public string RepetitionSeparator = "^";
        public string InterchangeControlVersionNumber = "00401";
        public string InterchangeControlNumber = string.Empty;
        public string AcknowledgmentRequested = "0";
        public string UsageIndicator = "P";
        public string ComponentElementSeparator = ":";
    }

    /// <summary>GS.</summary>
    public class FunctionalGroupHeader
    {
        public string FunctionalIdentifierCode = "HS";
        public string ApplicationSendersCode = string.Empty;
        public string ApplicationReceiversCode = string.Empty;
        public string Date = string.Empty;
        public string Time = string.Empty;
        public string GroupControlNumber = string.Empty;
        public string ResponsibleAgencyCode = "X";
        public string Version = string.Empty;
    }

    /// <summary>GE.</summary>
    public class FunctionalGroupTrailer
    {
        public string NumberOfTransactionSets = "1";
        public string GroupControlNumber = string.Empty;
    }

    /// <summary>IEA.</summary>
    public class InterchangeControlTrailer
    {
        public string NumberOfFunctionalGroups = "1";
        public string InterchangeControlNumber = string.Empty;
    }

    /// <summary>BHT.</summary>
    public class BeginningofHierarchicalTransaction
    {
        public string HierarchicalStructureCode = "0022";
        public string TransactionSetPurposeCode = "13";
        public string ReferenceIdentification = string.Empty;
        public string Date = string.Empty;
        public string Time = string.Empty;
    }

    /// <summary>SE.</summary>
    public class TransactionSetTrailer
    {
        public string NumberOfIncludedSegments = string.Empty;
        public string TransactionSetControlNumber = string.Empty;
    }

    /// <summary>IK4: the element a rejected request was rejected for.</summary>
    public class ImplementationDataElementNote
    {
        public string ImplementationDataElementSyntaxErrorCode = string.Empty;
        public string CopyofBadDataElement = string.Empty;

        public string ImplementationDataElementSyntaxErrorCodeDescription
        {
            get { return "Data element error " + ImplementationDataElementSyntaxErrorCode; }
        }
    }

    /// <summary>The name part of NM1.</summary>
    public class X12Name
    {
        public string LastName = string.Empty;
        public string FirstName = string.Empty;
        public string MiddleName = string.Empty;
        public string NamePrefix = string.Empty;
        public string SuffixName = string.Empty;
    }

    /// <summary>INS: the subscriber's relationship and the maintenance it reports.</summary>
    public class BenefitRelationship
    {
        public string YesNoConditionorResponseCode = string.Empty;
        public string IndividualRelationshipCode = string.Empty;
        public string MaintenanceTypeCode = string.Empty;
    }

    /// <summary>N3 and N4.</summary>
    public class X12Address
    {
        public string AddressLine1 = string.Empty;
        public string AddressLine2 = string.Empty;
        public string City = string.Empty;
        public string State = string.Empty;
        public string Zip = string.Empty;
    }

    /// <summary>DMG: date of birth and gender.</summary>
    public class DemographicInformation
    {
        public string DateTimePeriodFormatQualifier = "D8";
        public string DateTimePeriod = string.Empty;
        public string GenderCode = string.Empty;
    }

    /// <summary>NM1.</summary>
    public class InformationName
    {
        public string EntityIdentifierCode = string.Empty;
        public string EntityTypeQualifier = string.Empty;
        public X12Name Name = new X12Name();
        public string IdentificationCodeQualifier = string.Empty;
        public string IdentificationCode = string.Empty;
    }

    /// <summary>REF.</summary>
    public class InformationAdditionalIdentification
    {
        public string ReferenceIdentificationQualifier = string.Empty;
        public string ReferenceIdentification = string.Empty;
        public string Description = string.Empty;
    }

    /// <summary>The REF segments of a loop.</summary>
    public class InformationAdditionalIdentificationCollection : List<InformationAdditionalIdentification>
    {
        /// <summary>Adds the identifications of an untyped list.</summary>
        public void AddRange(ICollection items)
        {
            foreach (object o in items)
                Add((InformationAdditionalIdentification)o);
        }
    }

    /// <summary>DTP.</summary>
    public class SubscriberDate
    {
        public string DateTimeQualifier = string.Empty;
        public string DateTimePeriodFormatQualifier = "D8";
        public string DateTimePeriod = string.Empty;
    }

    /// <summary>AAA: whether the request was valid and, where not, why and what to do.</summary>
    public class RequestValidation
    {
        public string ResponseCode = string.Empty;
        public string RejectReasonCode = string.Empty;
        public string FollowupActionCode = string.Empty;

        /// <summary>The reject reason as text (its code where it is not one the mail-order network sends).</summary>
        public string RejectReasonCodeDescription
        {
            get { return "Reject reason " + RejectReasonCode; }
        }
    }

    /// <summary>MSG.</summary>
    public class MessageText
    {
        public string FreeFormMessageText1 = string.Empty;
    }

    /// <summary>EB (and its REF and MSG).</summary>
    public class BenefitInformation
    {
        public string EligibilityorBenefitInformation = string.Empty;
        public string CoverageLevelCode = string.Empty;
        public string ServiceTypeCode = string.Empty;
        public string InsuranceTypeCode = string.Empty;
        public string PlanCoverageDescription = string.Empty;
        public InformationAdditionalIdentificationCollection InformationAdditionalIdentificationCollection = new InformationAdditionalIdentificationCollection();
        public MessageText MessageText = new MessageText();
    }

    /// <summary>EQ.</summary>
    public class BenefitInquiry
    {
        public BenefitInquiry()
        {
            ServiceTypeCode = string.Empty;
        }

        public BenefitInquiry(string serviceTypeCode)
        {
            ServiceTypeCode = serviceTypeCode;
        }

        public string ServiceTypeCode { get; set; }
    }

    /// <summary>An HL loop: its numbers and the segments under it.</summary>
    public class InformationLevel
    {
        public string HierarchicalIDNumber = string.Empty;
        public string HierarchicalParentIDNumber = string.Empty;
        public string HierarchicalLevelCode = string.Empty;
        public string HierarchicalChildCode = string.Empty;
        public InformationName InformationName = new InformationName();
        public InformationAdditionalIdentificationCollection InformationAdditionalIdentificationCollection = new InformationAdditionalIdentificationCollection();
        public RequestValidation RequestValidation = new RequestValidation();
        public SubscriberDate SubscriberDate = new SubscriberDate();
        public BenefitRelationship BenefitRelationship = new BenefitRelationship();
        public X12Address Address = new X12Address();
        public DemographicInformation DemographicInformation = new DemographicInformation();
        public List<BenefitInformation> BenefitInformation = new List<BenefitInformation>();
    }

    /// <summary>ST to SE.</summary>
    public class TransactionSetHeader
    {
        public string TransactionSetIdentifierCode = string.Empty;
        public string TransactionSetControlNumber = string.Empty;
        public string ImplementationConventionReference = string.Empty;
        public BeginningofHierarchicalTransaction BeginningofHierarchicalTransaction = new BeginningofHierarchicalTransaction();
        public List<InformationLevel> InformationLevel = new List<InformationLevel>();
        public List<BenefitInquiry> BenefitInquiry = new List<BenefitInquiry>();
        public ImplementationDataElementNote ImplementationDataElementNote = new ImplementationDataElementNote();
        public TransactionSetTrailer TransactionSetTrailer = new TransactionSetTrailer();
    }

    /// <summary>A whole interchange.</summary>
    public class X12Message
    {
        public InterchangeControlHeader X12MessageHeader = new InterchangeControlHeader();
        public FunctionalGroupHeader FunctionalGroupHeader = new FunctionalGroupHeader();
        public List<TransactionSetHeader> TransactionSetHeader = new List<TransactionSetHeader>();
        public FunctionalGroupTrailer FunctionalGroupTrailer = new FunctionalGroupTrailer();
        public InterchangeControlTrailer InterchangeControlTrailer = new InterchangeControlTrailer();

        /// <summary>Latest where the interchange is 5010 (ISA12 00501), else Default.</summary>
        public enumX12MessageVersion X12MessageVersion
        {
            get { return X12MessageHeader.InterchangeControlVersionNumber == "00501" ? enumX12MessageVersion.Latest : enumX12MessageVersion.Default; }
        }
    }

    /// <summary>Reads an interchange: the separators are taken from its ISA (element at 3, component and segment after its last element).</summary>
    public class X12MessageReader
    {
        public X12Message GetX12Message(string text)
        {
            X12Message m = new X12Message();
            text = (text ?? string.Empty).TrimStart();
            if (text.Length < 106 || !text.StartsWith("ISA"))
                throw new FormatException("Not an X12 interchange.");
            char element = text[3];
            // The component separator (ISA16) and the segment terminator follow the ISA's sixteenth element
            // separator: at 104 and 105 where each ISA element has its full width, earlier where the reply's
            // control number (ISA13) is the sender's own without its leading zeros (138's EligibityCheckV2).
            int isa16 = 0;
            for (int i = 0; i < 16; i++)
                isa16 = text.IndexOf(element, isa16) + 1;
            char component = text[isa16];
            char segment = text[isa16 + 1];
            TransactionSetHeader ts = null;
            InformationLevel hl = null;
            BenefitInformation eb = null;
            foreach (string raw in text.Split(segment))
            {
                string seg = raw.Trim('\r', '\n', ' ');
                if (seg.Length == 0) continue;
                string[] e = seg.Split(element);
                Func<int, string> f = i => i < e.Length ? e[i].Trim() : string.Empty;
                switch (e[0])
                {
                    case "ISA":
                        InterchangeControlHeader h = m.X12MessageHeader;
                        h.AuthorizationInformationQualifier = f(1); h.AuthorizationInformation = f(2);
                        h.SecurityInformationQualifier = f(3); h.SecurityInformation = f(4);
                        h.SenderInterchangeIDQualifier = f(5); h.InterchangeSenderID = f(6);
                        h.ReceiverInterchangeIDQualifier = f(7); h.InterchangeReceiverID = f(8);
                        h.InterchangeDate = f(9); h.InterchangeTime = f(10);
                        h.InterchangeControlVersionNumber = f(12);
                        if (h.InterchangeControlVersionNumber == "00501") h.RepetitionSeparator = f(11); else h.InterchangeControlStandardsID = f(11);
                        h.InterchangeControlNumber = f(13); h.AcknowledgmentRequested = f(14); h.UsageIndicator = f(15);
                        h.ComponentElementSeparator = component.ToString();
                        break;
                    case "GS":
                        FunctionalGroupHeader g = m.FunctionalGroupHeader;
                        g.FunctionalIdentifierCode = f(1); g.ApplicationSendersCode = f(2); g.ApplicationReceiversCode = f(3);
                        g.Date = f(4); g.Time = f(5); g.GroupControlNumber = f(6); g.ResponsibleAgencyCode = f(7); g.Version = f(8);
                        break;
                    case "ST":
                        ts = new TransactionSetHeader { TransactionSetIdentifierCode = f(1), TransactionSetControlNumber = f(2), ImplementationConventionReference = f(3) };
                        m.TransactionSetHeader.Add(ts);
                        hl = null; eb = null;
                        break;
                    case "BHT":
                        if (ts == null) break;
                        ts.BeginningofHierarchicalTransaction = new BeginningofHierarchicalTransaction
                        { HierarchicalStructureCode = f(1), TransactionSetPurposeCode = f(2), ReferenceIdentification = f(3), Date = f(4), Time = f(5) };
                        break;
                    case "HL":
                        if (ts == null) break;
                        hl = new InformationLevel { HierarchicalIDNumber = f(1), HierarchicalParentIDNumber = f(2), HierarchicalLevelCode = f(3), HierarchicalChildCode = f(4) };
                        ts.InformationLevel.Add(hl);
                        eb = null;
                        break;
                    case "NM1":
                        if (hl == null) break;
                        hl.InformationName = new InformationName
                        {
                            EntityIdentifierCode = f(1), EntityTypeQualifier = f(2),
                            Name = new X12Name { LastName = f(3), FirstName = f(4), MiddleName = f(5), NamePrefix = f(6), SuffixName = f(7) },
                            IdentificationCodeQualifier = f(8), IdentificationCode = f(9)
                        };
                        break;
                    case "REF":
                        InformationAdditionalIdentification r = new InformationAdditionalIdentification { ReferenceIdentificationQualifier = f(1), ReferenceIdentification = f(2), Description = f(3) };
                        if (eb != null) eb.InformationAdditionalIdentificationCollection.Add(r);
                        else if (hl != null) hl.InformationAdditionalIdentificationCollection.Add(r);
                        break;
                    case "N3":
                        if (hl != null) { hl.Address.AddressLine1 = f(1); hl.Address.AddressLine2 = f(2); }
                        break;
                    case "N4":
                        if (hl != null) { hl.Address.City = f(1); hl.Address.State = f(2); hl.Address.Zip = f(3); }
                        break;
                    case "DMG":
                        if (hl != null) { hl.DemographicInformation.DateTimePeriodFormatQualifier = f(1); hl.DemographicInformation.DateTimePeriod = f(2); hl.DemographicInformation.GenderCode = f(3); }
                        break;
                    case "INS":
                        if (hl != null) { hl.BenefitRelationship.YesNoConditionorResponseCode = f(1); hl.BenefitRelationship.IndividualRelationshipCode = f(2); hl.BenefitRelationship.MaintenanceTypeCode = f(3); }
                        break;
                    case "DTP":
                        if (hl != null && eb == null)
                            hl.SubscriberDate = new SubscriberDate { DateTimeQualifier = f(1), DateTimePeriodFormatQualifier = f(2), DateTimePeriod = f(3) };
                        break;
                    case "AAA":
                        if (hl != null)
                            hl.RequestValidation = new RequestValidation { ResponseCode = f(1), RejectReasonCode = f(3), FollowupActionCode = f(4) };
                        break;
                    case "EB":
                        if (hl == null) break;
                        eb = new BenefitInformation { EligibilityorBenefitInformation = f(1), CoverageLevelCode = f(2), ServiceTypeCode = f(3), InsuranceTypeCode = f(4), PlanCoverageDescription = f(5) };
                        hl.BenefitInformation.Add(eb);
                        break;
                    case "MSG":
                        if (eb != null) eb.MessageText.FreeFormMessageText1 = f(1);
                        break;
                    case "EQ":
                        if (ts != null) ts.BenefitInquiry.Add(new BenefitInquiry(f(1)));
                        break;
                    case "IK4":
                        if (ts != null) { ts.ImplementationDataElementNote.ImplementationDataElementSyntaxErrorCode = f(3); ts.ImplementationDataElementNote.CopyofBadDataElement = f(4); }
                        break;
                    case "SE":
                        if (ts != null) ts.TransactionSetTrailer = new TransactionSetTrailer { NumberOfIncludedSegments = f(1), TransactionSetControlNumber = f(2) };
                        break;
                    case "GE":
                        m.FunctionalGroupTrailer = new FunctionalGroupTrailer { NumberOfTransactionSets = f(1), GroupControlNumber = f(2) };
                        break;
                    case "IEA":
                        m.InterchangeControlTrailer = new InterchangeControlTrailer { NumberOfFunctionalGroups = f(1), InterchangeControlNumber = f(2) };
                        break;
                }
            }
            return m;
        }
    }

    /// <summary>Writes an interchange with the settings' separators, in the version given (its ISA11 and ISA12).</summary>
    public class X12MessageWriter
    {
        private readonly X12Settings m_Settings;
        private readonly enumX12MessageVersion m_Version;
        private readonly StringBuilder m_Text = new StringBuilder();

        public X12MessageWriter(X12Settings settings, enumX12MessageVersion version)
        {
            m_Settings = settings ?? new X12Settings();
            m_Version = version;
        }

        private int m_Segments;

        private void Segment(params string[] elements)
        {
            int last = elements.Length - 1;
            while (last > 1 && string.IsNullOrEmpty(elements[last])) last--;
            m_Text.Append(string.Join(m_Settings.ElementSeparator, elements, 0, last + 1)).Append(m_Settings.SegmentSeparator);
            m_Segments++;
        }

        /// <summary>Writes the message; false where it has no interchange header values to write.</summary>
        public bool WriteX12(X12Message m)
        {
            m_Text.Length = 0;
            if (m == null) return false;
            InterchangeControlHeader h = m.X12MessageHeader;
            bool latest = m_Version == enumX12MessageVersion.Latest;
            m_Text.Append(string.Join(m_Settings.ElementSeparator, new string[]
            {
                "ISA", h.AuthorizationInformationQualifier, (h.AuthorizationInformation ?? string.Empty).PadRight(10), h.SecurityInformationQualifier,
                (h.SecurityInformation ?? string.Empty).PadRight(10), h.SenderInterchangeIDQualifier, (h.InterchangeSenderID ?? string.Empty).PadRight(15),
                h.ReceiverInterchangeIDQualifier, (h.InterchangeReceiverID ?? string.Empty).PadRight(15), h.InterchangeDate, h.InterchangeTime,
                latest ? m_Settings.RepetitionSeparator : h.InterchangeControlStandardsID, latest ? "00501" : "00401",
                (h.InterchangeControlNumber ?? string.Empty).PadLeft(9, '0'), h.AcknowledgmentRequested, h.UsageIndicator, m_Settings.ComponentElementSeparator
            })).Append(m_Settings.SegmentSeparator);
            FunctionalGroupHeader g = m.FunctionalGroupHeader;
            Segment("GS", g.FunctionalIdentifierCode, g.ApplicationSendersCode, g.ApplicationReceiversCode, g.Date, g.Time, g.GroupControlNumber, g.ResponsibleAgencyCode, g.Version);
            foreach (TransactionSetHeader ts in m.TransactionSetHeader)
            {
                m_Segments = 0;
                Segment("ST", ts.TransactionSetIdentifierCode, ts.TransactionSetControlNumber, latest ? ts.ImplementationConventionReference : string.Empty);
                BeginningofHierarchicalTransaction b = ts.BeginningofHierarchicalTransaction;
                Segment("BHT", b.HierarchicalStructureCode, b.TransactionSetPurposeCode, b.ReferenceIdentification, b.Date, b.Time);
                for (int i = 0; i < ts.InformationLevel.Count; i++)
                {
                    InformationLevel hl = ts.InformationLevel[i];
                    Segment("HL", hl.HierarchicalIDNumber, hl.HierarchicalParentIDNumber, hl.HierarchicalLevelCode, hl.HierarchicalChildCode);
                    if (!string.IsNullOrEmpty(hl.RequestValidation.ResponseCode))
                        Segment("AAA", hl.RequestValidation.ResponseCode, string.Empty, hl.RequestValidation.RejectReasonCode, hl.RequestValidation.FollowupActionCode);
                    InformationName n = hl.InformationName;
                    if (!string.IsNullOrEmpty(n.EntityIdentifierCode))
                        Segment("NM1", n.EntityIdentifierCode, n.EntityTypeQualifier, n.Name.LastName, n.Name.FirstName, n.Name.MiddleName, n.Name.NamePrefix, n.Name.SuffixName,
                            n.IdentificationCodeQualifier, n.IdentificationCode);
                    foreach (InformationAdditionalIdentification r in hl.InformationAdditionalIdentificationCollection)
                        if (r != null) Segment("REF", r.ReferenceIdentificationQualifier, r.ReferenceIdentification, r.Description);
                    if (!string.IsNullOrEmpty(hl.Address.AddressLine1))
                        Segment("N3", hl.Address.AddressLine1, hl.Address.AddressLine2);
                    if (!string.IsNullOrEmpty(hl.Address.City))
                        Segment("N4", hl.Address.City, hl.Address.State, hl.Address.Zip);
                    if (!string.IsNullOrEmpty(hl.DemographicInformation.DateTimePeriod))
                        Segment("DMG", hl.DemographicInformation.DateTimePeriodFormatQualifier, hl.DemographicInformation.DateTimePeriod, hl.DemographicInformation.GenderCode);
                    if (!string.IsNullOrEmpty(hl.BenefitRelationship.YesNoConditionorResponseCode))
                        Segment("INS", hl.BenefitRelationship.YesNoConditionorResponseCode, hl.BenefitRelationship.IndividualRelationshipCode, hl.BenefitRelationship.MaintenanceTypeCode);
                    if (!string.IsNullOrEmpty(hl.SubscriberDate.DateTimePeriod))
                        Segment("DTP", hl.SubscriberDate.DateTimeQualifier, hl.SubscriberDate.DateTimePeriodFormatQualifier, hl.SubscriberDate.DateTimePeriod);
                    if (i == ts.InformationLevel.Count - 1)
                        foreach (BenefitInquiry q in ts.BenefitInquiry)
                            Segment("EQ", q.ServiceTypeCode);
                    foreach (BenefitInformation eb in hl.BenefitInformation)
                    {
                        Segment("EB", eb.EligibilityorBenefitInformation, eb.CoverageLevelCode, eb.ServiceTypeCode, eb.InsuranceTypeCode, eb.PlanCoverageDescription);
                        foreach (InformationAdditionalIdentification r in eb.InformationAdditionalIdentificationCollection)
                            Segment("REF", r.ReferenceIdentificationQualifier, r.ReferenceIdentification, r.Description);
                        if (!string.IsNullOrEmpty(eb.MessageText.FreeFormMessageText1))
                            Segment("MSG", eb.MessageText.FreeFormMessageText1);
                    }
                }
                Segment("SE", (m_Segments + 1).ToString(), ts.TransactionSetTrailer.TransactionSetControlNumber);
            }
            Segment("GE", m.TransactionSetHeader.Count.ToString(), m.FunctionalGroupTrailer.GroupControlNumber);
            Segment("IEA", "1", (m.InterchangeControlTrailer.InterchangeControlNumber ?? string.Empty).PadLeft(9, '0'));
            return true;
        }

        public override string ToString()
        {
            return m_Text.ToString();
        }
    }
}
