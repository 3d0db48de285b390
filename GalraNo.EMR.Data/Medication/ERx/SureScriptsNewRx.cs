using System;
using System.Collections.Generic;
using System.Globalization;
using System.Xml;
using GalraNo.Erx;
using GalraNo.Erx.Data;
using GalraNo.Erx.Enrollment;
using GalraNo.NextMD.Data;

namespace GalraNo.EMR.Data.Medication.ERx
{
    /// <summary>
    /// Builds one SCRIPT NewRx message part by part (pharmacy, prescriber, supervisor, patient, drug)
    /// and queues it for the export processor (surescripts_msg_export, status P) with a row in the
    /// message history. SubmitERxCancel sends the same content as a CancelRx.
    /// </summary>
    public partial class SureScriptsNewRx
    {
        private const string Ns = "http://www.surescripts.com/messaging";
        private readonly XmlDocument m_doc = new XmlDocument();
        private readonly XmlElement m_header;
        private readonly XmlElement m_body;
        private readonly enumEnrollmentType m_enrollmentType;
        private readonly enumMessageSchema m_schema;
        private string m_enterpriseId = string.Empty, m_practiceId = string.Empty, m_userId = string.Empty;
        private string m_pharmacyId = string.Empty, m_messageId = string.Empty, m_prescriptionId = string.Empty;

        public SureScriptsNewRx(enumEnrollmentType enrollmentType, enumMessageSchema schema)
        {
            m_enrollmentType = enrollmentType;
            m_schema = schema;
            XmlElement root = m_doc.CreateElement("Message", Ns);
            root.SetAttribute("version", schema == enumMessageSchema.Version10_6 ? "10.6" : "010");
            m_doc.AppendChild(root);
            m_header = Child(root, "Header");
            m_body = Child(Child(root, "Body"), "NewRx");
        }

        /// <summary>The message as built so far.</summary>
        public string Message { get { return m_doc.OuterXml; } }

        private XmlElement Child(XmlElement parent, string name)
        {
            foreach (XmlNode n in parent.ChildNodes)
                if (n is XmlElement && n.LocalName == name) return (XmlElement)n;
            return Append(parent, name, null);
        }

        private XmlElement Append(XmlElement parent, string name, string text)
        {
            XmlElement e = m_doc.CreateElement(name, Ns);
            if (text != null) e.InnerText = text;
            parent.AppendChild(e);
            return e;
        }

        private XmlElement Party(string party) { return Child(m_body, party); }

        private void AddID(string party, string id, enumSureScriptsIDType type)
        {
            if (id == null) id = string.Empty;
            Append(Child(Party(party), "Identification"), type.ToString(), id);
        }

        private void AddAddress(string party, string line1, string line2, string city, string state, string zip)
        {
            XmlElement a = Child(Party(party), "Address");
            Append(a, "AddressLine1", line1 ?? string.Empty);
            if (!string.IsNullOrEmpty(line2)) Append(a, "AddressLine2", line2);
            Append(a, "City", city ?? string.Empty);
            Append(a, "State", state ?? string.Empty);
            Append(a, "ZipCode", zip ?? string.Empty);
        }

        private void AddNumber(string party, string number, enumSureScriptsCNType type)
        {
            XmlElement c = Append(Child(Party(party), "CommunicationNumbers"), "Communication", null);
            Append(c, "Number", number ?? string.Empty);
            Append(c, "Qualifier", type.ToString());
        }

        private void AddName(XmlElement parent, string last, string first, string middle, string suffix, string prefix)
        {
            XmlElement n = Child(parent, "Name");
            n.RemoveAll();
            Append(n, "LastName", last ?? string.Empty);
            Append(n, "FirstName", first ?? string.Empty);
            if (!string.IsNullOrEmpty(middle)) Append(n, "MiddleName", middle);
            if (!string.IsNullOrEmpty(suffix)) Append(n, "Suffix", suffix);
            if (!string.IsNullOrEmpty(prefix)) Append(n, "Prefix", prefix);
        }

        private void AddEmail(string party, string email, enumSureScriptsEMType type)
        {
            if (string.IsNullOrEmpty(email)) return;
            Append(Party(party), "Email", email).SetAttribute("Qualifier", type.ToString());
        }

        public void AddPharmacyAddress(string line1, string line2, string city, string state, string zip) { AddAddress("Pharmacy", line1, line2, city, state, zip); }
        public void AddPharmacyContactNumber(string number, enumSureScriptsCNType type) { AddNumber("Pharmacy", number, type); }
        public void AddPharmacyStoreName(string name) { Child(Party("Pharmacy"), "StoreName").InnerText = name ?? string.Empty; }
        public void AddPharmacyID(string id, enumSureScriptsIDType type) { AddID("Pharmacy", id, type); }

        public void AddPrescriberID(string id, enumSureScriptsIDType type) { AddID("Prescriber", id, type); }
        public void AddPrescriberAddress(string line1, string line2, string city, string state, string zip) { AddAddress("Prescriber", line1, line2, city, state, zip); }
        public void AddPrescriberContactNumber(string number, enumSureScriptsCNType type) { AddNumber("Prescriber", number, type); }
        public void AddPrescriberEmailAddress(string email, enumSureScriptsEMType type) { AddEmail("Prescriber", email, type); }
        public void AddClinicName(string name) { Child(Party("Prescriber"), "ClinicName").InnerText = name ?? string.Empty; }
        public void AddPrescriberName(string last, string first, string middle, string suffix, string prefix) { AddName(Party("Prescriber"), last, first, middle, suffix, prefix); }
        public void AddPrescriberAgentName(string last, string first, string middle, string suffix, string prefix) { AddName(Child(Party("Prescriber"), "PrescriberAgent"), last, first, middle, suffix, prefix); }

        public void AddSupervisorID(string id, enumSureScriptsIDType type) { AddID("Supervisor", id, type); }
        public void AddSupervisorAddress(string line1, string line2, string city, string state, string zip) { AddAddress("Supervisor", line1, line2, city, state, zip); }
        public void AddSupervisorContactNumber(string number, enumSureScriptsCNType type) { AddNumber("Supervisor", number, type); }
        public void AddSupervisorEmailAddress(string email, enumSureScriptsEMType type) { AddEmail("Supervisor", email, type); }
        public void AddSupervisorName(string last, string first, string middle, string suffix, string prefix) { AddName(Party("Supervisor"), last, first, middle, suffix, prefix); }

        public void AddPatientID(string id, enumSureScriptsIDType type) { AddID("Patient", id, type); }
        public void AddPatientAddress(string line1, string line2, string city, string state, string zip) { AddAddress("Patient", line1, line2, city, state, zip); }
        public void AddPatientContactNumber(string number, enumSureScriptsCNType type) { AddNumber("Patient", number, type); }
        public void AddPatientEmail(string email, enumSureScriptsEMType type) { AddEmail("Patient", email, type); }
        public void AddPatientName(string last, string first, string middle, string suffix, string prefix) { AddName(Party("Patient"), last, first, middle, suffix, prefix); }
        public void SetPatientGender(enumSureScriptsGender gender)
        {
            string code = gender == enumSureScriptsGender.Male ? "M" : gender == enumSureScriptsGender.Female ? "F" : "U";
            Child(Party("Patient"), "Gender").InnerText = code;
        }
        public void SetPatientDOB(string dateOfBirth)
        {
            DateTime d = BaseDbHelper.ConvertMedDate(dateOfBirth);
            Child(Party("Patient"), "DateOfBirth").InnerText = d == DateTime.MinValue ? (dateOfBirth ?? string.Empty) : d.ToString("yyyyMMdd", CultureInfo.InvariantCulture);
        }

        private XmlElement Drug { get { return Party("MedicationPrescribed"); } }

        /// <summary>The prescribed drug: description, product code, strength, quantity and DEA schedule.</summary>
        public bool AddDrug(string ndc, string description, string dose, string unitCode, string quantityQualifier,
            string genericName, string unitDescription, string quantity, bool supplyInd, string deaClass)
        {
            if (string.IsNullOrEmpty(description)) return false;
            XmlElement d = Drug;
            Child(d, "DrugDescription").InnerText = description;
            XmlElement coded = Child(d, "DrugCoded");
            Child(coded, "ProductCode").InnerText = ndc ?? string.Empty;
            if (!string.IsNullOrEmpty(dose)) Child(coded, "Strength").InnerText = dose;
            if (!string.IsNullOrEmpty(deaClass)) Child(coded, "DEASchedule").InnerText = deaClass;
            if (!string.IsNullOrEmpty(genericName)) Child(d, "GenericName").InnerText = genericName;
            if (!string.IsNullOrEmpty(unitDescription)) Child(d, "DosageForm").InnerText = unitDescription;
            XmlElement q = Child(d, "Quantity");
            Child(q, "Qualifier").InnerText = quantityQualifier ?? string.Empty;
            Child(q, "Value").InnerText = quantity ?? string.Empty;
            Child(q, "UnitSourceCode").InnerText = unitCode ?? string.Empty;
            if (supplyInd) Child(d, "DrugType").InnerText = "S";
            return true;
        }

        public void AddDrugCodedValue(string code, string qualifier)
        {
            if (string.IsNullOrEmpty(code)) return;
            XmlElement coded = Child(Drug, "DrugCoded");
            Child(coded, "DrugDBCode").InnerText = code;
            Child(coded, "DrugDBCodeQualifier").InnerText = qualifier ?? string.Empty;
        }

        /// <summary>The diagnoses in the order given (primary first); true when every one has a code.</summary>
        public bool AddDiagnoses(List<GalraNo.EMR.Data.Diagnosis.IDiagnosisData> diagnoses)
        {
            bool ok = true;
            for (int i = 0; i < diagnoses.Count; i++)
            {
                string code = diagnoses[i].Icd9cmCodeId;
                if (string.IsNullOrEmpty(code)) code = diagnoses[i].DiagnosisCodeId;
                if (string.IsNullOrEmpty(code)) { ok = false; continue; }
                XmlElement dx = Append(Drug, "Diagnosis", null);
                Append(dx, "ClinicalInformationQualifier", i == 0 ? "1" : "2");
                XmlElement primary = Append(dx, "Primary", null);
                Append(primary, "Value", code);
                Append(primary, "Qualifier", "DX");
            }
            return ok;
        }

        /// <summary>Directions, substitution, written date, last fill date, days supply and note.</summary>
        public void AddDrugData(string directions, bool substitutionAllowed, string writtenDate, string lastFillDate, string daysSupply, string note)
        {
            XmlElement d = Drug;
            Child(d, "Directions").InnerText = directions ?? string.Empty;
            Child(d, "Substitutions").InnerText = substitutionAllowed ? "0" : "1";
            Child(d, "WrittenDate").InnerText = writtenDate ?? string.Empty;
            if (!string.IsNullOrEmpty(lastFillDate)) Child(d, "LastFillDate").InnerText = lastFillDate;
            if (!string.IsNullOrEmpty(daysSupply) && daysSupply != "0") Child(d, "DaysSupply").InnerText = daysSupply;
            if (!string.IsNullOrEmpty(note)) Child(d, "Note").InnerText = note;
        }

        public void AddEffectiveDateToNewRx(DateTime effectiveDate)
        {
            if (effectiveDate == DateTime.MinValue) return;
            Child(Drug, "EffectiveDate").InnerText = effectiveDate.ToString("yyyyMMdd", CultureInfo.InvariantCulture);
        }

        /// <summary>The refills; false when the count is no number.</summary>
        public bool AddDrugRefill(string refills, enumSureScriptRefillType type)
        {
            int n;
            if (!int.TryParse(refills, NumberStyles.Integer, CultureInfo.InvariantCulture, out n)) return false;
            XmlElement r = Child(Drug, "Refills");
            Child(r, "Qualifier").InnerText = type == enumSureScriptRefillType.PRN ? "PRN" : "R";
            Child(r, "Value").InnerText = n.ToString(CultureInfo.InvariantCulture);
            return true;
        }

        public bool SetDrugType(enumSureScriptsMedType type)
        {
            Child(Drug, "DrugType").InnerText = type.ToString();
            return true;
        }

        public bool SetPrescriptionOrderNumber(string orderNumber)
        {
            if (string.IsNullOrEmpty(orderNumber)) return false;
            Child(m_header, "PrescriberOrderNumber").InnerText = orderNumber;
            return true;
        }

        public void SetPrescriptionID(string prescriptionId)
        {
            m_prescriptionId = prescriptionId ?? string.Empty;
            Child(m_body, "RxReferenceNumber").InnerText = m_prescriptionId;
        }

        /// <summary>The envelope: to the pharmacy, from the prescriber, the message id and the message it relates to.</summary>
        public void SetTransactionData(string toNcpdpid, string fromSpi, string messageId, string relatesToMessageId, bool testMessage)
        {
            m_pharmacyId = toNcpdpid ?? string.Empty;
            m_messageId = messageId ?? string.Empty;
            Child(m_header, "To").InnerText = m_pharmacyId;
            Child(m_header, "From").InnerText = fromSpi ?? string.Empty;
            Child(m_header, "MessageID").InnerText = m_messageId;
            if (!string.IsNullOrEmpty(relatesToMessageId)) Child(m_header, "RelatesToMessageID").InnerText = relatesToMessageId;
            Child(m_header, "SentTime").InnerText = DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss.fZ", CultureInfo.InvariantCulture);
            if (testMessage) Child(m_header, "TestMessage").InnerText = "1";
        }

        public void SetIDs(string enterpriseId, string practiceId, string userId)
        {
            m_enterpriseId = enterpriseId ?? string.Empty;
            m_practiceId = practiceId ?? string.Empty;
            m_userId = userId ?? string.Empty;
        }

        /// <summary>Queues the message as a CancelRx for the export processor and records it in the history; false when it could not be written.</summary>
        public bool SubmitERxCancel()
        {
            if (string.IsNullOrEmpty(m_messageId)) return false;
            XmlElement body = (XmlElement)m_body.ParentNode;
            XmlElement cancel = m_doc.CreateElement("CancelRx", Ns);
            while (m_body.HasChildNodes) cancel.AppendChild(m_body.FirstChild);
            body.ReplaceChild(cancel, m_body);
            string message = m_doc.OuterXml;
            body.ReplaceChild(m_body, cancel);
            while (cancel.HasChildNodes) m_body.AppendChild(cancel.FirstChild);

            using (ClientDatabaseConnection db = new ClientDatabaseConnection())
            {
                if (!Utility.WriteMessageToDB(message, enumMessageType.CancelRx, m_messageId, "P", m_userId, db))
                    return false;
                int prescriber;
                int.TryParse(m_userId, out prescriber);
                Utility.AddToHistoryTable(m_enrollmentType, message, m_messageId, m_userId, m_pharmacyId, string.Empty, string.Empty,
                    m_prescriptionId, m_enterpriseId, m_practiceId, prescriber, false, db);
            }
            return true;
        }
    }
}
