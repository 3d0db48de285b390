/*
 * Shows one stored e-prescribing message as a read-only tabbed dialog. On load, LoadMessage finds
 * the message id, either directly or through a workflow task id. It reads the raw XML and its type
 * from the message history table, checks the XML against its schema for the status strip, and
 * passes it to a reader chosen by type. The parsed parts are copied into controls, and tabs or
 * groups with no data are removed or hidden. MakeAllReadOnly then locks what remains,
 * List_ItemChecked keeps the check box lists at their tag state, and Ctrl+Shift+C copies the raw
 * XML.
 */
using System;
using System.Windows.Forms;
using GalraNo.Erx.Data ;
using GalraNo.EMR.Data.Diagnosis;
using System.Xml.Serialization;
using System.Text;
using System.Xml.XPath;
using System.Drawing;
using GalraNo.Data;
using GalraNo.Erx.Data;
using GalraNo.EMR.Dialogs.ERx;

namespace GalraNo.Erx {
    /// <summary>
    /// Refill request details dialog
    /// </summary>
    public class frmRefillRequestDetails : System.Windows.Forms.Form 
    {
        #region Enums
        
        /// <summary>
        /// Date fields
        /// </summary>
        private enum enumDateFields {
            /// <summary>
            /// Last fill date
            /// </summary>
            LastFillDate,
            /// <summary>
            /// Written date
            /// </summary>
            WrittenDate,
            /// <summary>
            /// Effective date
            /// </summary>
            EffectiveDate,
            /// <summary>
            /// Expiration date
            /// </summary>
            ExpirationDate,
            /// <summary>
            /// Period end
            /// </summary>
            PeriodEnd,
            /// <summary>
            /// Delivery date
            /// </summary>
            DeliveredOnDate,
            /// <summary>
            /// Validated date
            /// </summary>
            DateValidated,
            /// <summary>
            /// Sold date
            /// </summary>
            SoldDate
        }

        #endregion Enums

        #region Fields
        
        /// <summary>
        /// Message id
        /// </summary>
        private string msMessageID;

        /// <summary>
        /// Task id
        /// </summary>
        private string msTaskID;

        /// <summary>
        /// XML Message
        /// </summary>
        private string msXMLMessage;
        
        /// <summary>
        /// Designer
        /// </summary>
        private System.ComponentModel.IContainer components;
        
        /// <summary>
        /// Main tab control
        /// </summary>
        private GalraNo.Controls.NGTabControl ngtabMain;

        /// <summary>
        /// Patient tab
        /// </summary>
        private System.Windows.Forms.TabPage tpPatient;
        
        /// <summary>
        /// Medication tab
        /// </summary>
        private System.Windows.Forms.TabPage tpMedication;
        
        /// <summary>
        /// Close button
        /// </summary>
        private System.Windows.Forms.Button cmdClose;
        
        /// <summary>
        /// Pharmacy tab
        /// </summary>
        private System.Windows.Forms.TabPage tpPharmacy;
        
        /// <summary>
        /// Provider tab
        /// </summary>
        private System.Windows.Forms.TabPage tpProvider;
        
        /// <summary>
        /// Patient name
        /// </summary>
        private ERxName PatientName;
        
        /// <summary>
        /// Provider name
        /// </summary>
        private ERxName ProviderName;
        
        /// <summary>
        /// Pharmacy name box
        /// </summary>
        private System.Windows.Forms.TextBox txtPharmacyName;
        
        /// <summary>
        /// Store name label
        /// </summary>
        private System.Windows.Forms.Label label1;
        
        /// <summary>
        /// Patient address
        /// </summary>
        private ERxAddress PatientAddress;
        
        /// <summary>
        /// Pharmacy address
        /// </summary>
        private ERxAddress PharmacyAddress;
        
        /// <summary>
        /// Provider address
        /// </summary>
        private ERxAddress ProviderAddress;
        
        /// <summary>
        /// Supervisor tab
        /// </summary>
        private System.Windows.Forms.TabPage tpSupervisor;
        
        /// <summary>
        /// Supervisor address
        /// </summary>
        private ERxAddress SupervisorAddress;
        
        /// <summary>
        /// Supervisor name
        /// </summary>
        private ERxName SupervisorName;
        
        /// <summary>
        /// Patient numbers
        /// </summary>
        private ERxPhoneNumbers PatientNumbers;
        
        /// <summary>
        /// Pharmacy numbers
        /// </summary>
        private ERxPhoneNumbers PharmacyNumbers;
        
        /// <summary>
        /// Provider numbers
        /// </summary>
        private ERxPhoneNumbers ProviderNumbers;
        
        /// <summary>
        /// Supervisor numbers
        /// </summary>
        private ERxPhoneNumbers SupervisorNumbers;
        
        /// <summary>
        /// Patient ids
        /// </summary>
        private ERxIDs PatientIDs;
        
        /// <summary>
        /// Pharmacy ids
        /// </summary>
        private ERxIDs PharmacyIDs;
        
        /// <summary>
        /// Provider ids
        /// </summary>
        private ERxIDs ProviderIDs;
        
        /// <summary>
        /// Supervisor ids
        /// </summary>
        private ERxIDs SupervisorIDs;
        
        /// <summary>
        /// Patient email box
        /// </summary>
        private System.Windows.Forms.TextBox txtPatientEmail;
        
        /// <summary>
        /// Email label
        /// </summary>
        private System.Windows.Forms.Label label4;
        
        /// <summary>
        /// Gender label
        /// </summary>
        private System.Windows.Forms.Label label5;
        
        /// <summary>
        /// Gender box
        /// </summary>
        private System.Windows.Forms.Label lblGender;
        
        /// <summary>
        /// Dob displayr
        /// </summary>
        private System.Windows.Forms.DateTimePicker dtpDOB;
        
        /// <summary>
        /// Date of birth label
        /// </summary>
        private System.Windows.Forms.Label label3;
        
        /// <summary>
        /// No date of birth flag
        /// </summary>
        private System.Windows.Forms.Label lblNoDOB;
        
        /// <summary>
        /// Pharmacy email box
        /// </summary>
        private System.Windows.Forms.TextBox txtPharmacyEmail;
        
        /// <summary>
        /// Email label
        /// </summary>
        private System.Windows.Forms.Label label6;
        
        /// <summary>
        /// Pharmacist label
        /// </summary>
        private System.Windows.Forms.Label label8;
        
        /// <summary>
        /// Pharmacist agent label
        /// </summary>
        private System.Windows.Forms.Label label7;
        
        /// <summary>
        /// Pharmacist name
        /// </summary>
        private ERxName PharmacistName;
        
        /// <summary>
        /// Pharmacist agent name
        /// </summary>
        private ERxName PharmacistAgentName;
        
        /// <summary>
        /// Prescriber clinic name box
        /// </summary>
        private System.Windows.Forms.TextBox txtProviderClinicName;
        
        /// <summary>
        /// Clinic name label
        /// </summary>
        private System.Windows.Forms.Label label9;
        
        /// <summary>
        /// Specialty label
        /// </summary>
        private System.Windows.Forms.Label label10;
        
        /// <summary>
        /// Prescriber specialty
        /// </summary>
        private System.Windows.Forms.TextBox txtProviderSpecialty;
        
        /// <summary>
        /// Prescriber agent name
        /// </summary>
        private ERxName ProviderAgentName;
        
        /// <summary>
        /// Prescriber agent label
        /// </summary>
        private System.Windows.Forms.Label label11;
        
        /// <summary>
        /// Supervisor agent name
        /// </summary>
        private ERxName SupervisorAgentName;
        
        /// <summary>
        /// Prescriber agent label
        /// </summary>
        private System.Windows.Forms.Label label12;
        
        /// <summary>
        /// Specialty label
        /// </summary>
        private System.Windows.Forms.Label label13;
        
        /// <summary>
        /// Supervisor specialty
        /// </summary>
        private System.Windows.Forms.TextBox txtSupervisorSpecialty;
        
        /// <summary>
        /// Supervisor clinic name box
        /// </summary>
        private System.Windows.Forms.TextBox txtSupervisorClinicName;
        
        /// <summary>
        /// Clinic name label
        /// </summary>
        private System.Windows.Forms.Label label14;
        
        /// <summary>
        /// Misc tab
        /// </summary>
        private System.Windows.Forms.TabPage tpMisc;
        
        /// <summary>
        /// Message id box
        /// </summary>
        private System.Windows.Forms.TextBox txtMessageID;
        
        /// <summary>
        /// Reference id box
        /// </summary>
        private System.Windows.Forms.TextBox txtReferenceID;
        
        /// <summary>
        /// Order id box
        /// </summary>
        private System.Windows.Forms.TextBox txtOrderID;
        
        /// <summary>
        /// Message id label
        /// </summary>
        private System.Windows.Forms.Label label29;
        
        /// <summary>
        /// Reference id label
        /// </summary>
        private System.Windows.Forms.Label label28;
        
        /// <summary>
        /// Order number label
        /// </summary>
        private System.Windows.Forms.Label label27;
        
        /// <summary>
        /// Sent time label
        /// </summary>
        private System.Windows.Forms.Label label30;
        
        /// <summary>
        /// Sent time box
        /// </summary>
        private System.Windows.Forms.TextBox txtSentTime;
        
        /// <summary>
        /// Benefits coordination group box
        /// </summary>
        private System.Windows.Forms.GroupBox fraBenefitsCoordination;
        
        /// <summary>
        /// PBM member id box
        /// </summary>
        private System.Windows.Forms.TextBox txtPBMMemberID;
        
        /// <summary>
        /// PBM member id label
        /// </summary>
        private System.Windows.Forms.Label label32;
        
        /// <summary>
        /// Cardholder name
        /// </summary>
        private System.Windows.Forms.TextBox txtCardHolderName;
        
        /// <summary>
        /// Cardholder name label
        /// </summary>
        private System.Windows.Forms.Label label31;
        
        /// <summary>
        /// Benefits co-ordination id list
        /// </summary>
        private ERxIDs eidPayerIDs;
        
        /// <summary>
        /// Card holder id label
        /// </summary>
        private System.Windows.Forms.Label label33;
        
        /// <summary>
        /// Expiration date label
        /// </summary>
        private System.Windows.Forms.Label lblBCExpirationDate;
        
        /// <summary>
        /// Expiration date
        /// </summary>
        private System.Windows.Forms.DateTimePicker dtBCExpirationDate;
        
        /// <summary>
        /// Effective date label
        /// </summary>
        private System.Windows.Forms.Label lblBCEffectiveDate;
        
        /// <summary>
        /// Effective date
        /// </summary>
        private System.Windows.Forms.DateTimePicker dtBCEffectiveDate;
        
        /// <summary>
        /// Card holder id box
        /// </summary>
        private System.Windows.Forms.TextBox txtCardHolderID;
        
        /// <summary>
        /// Effective date label
        /// </summary>
        private System.Windows.Forms.Label label36;
        
        /// <summary>
        /// Expiration date label
        /// </summary>
        private System.Windows.Forms.Label label37;
        
        /// <summary>
        /// Group id label
        /// </summary>
        private System.Windows.Forms.Label label38;
        
        /// <summary>
        /// Group id box
        /// </summary>
        private System.Windows.Forms.TextBox txtGroupID;
        
        /// <summary>
        /// Payer name box
        /// </summary>
        private System.Windows.Forms.TextBox txtPayerName;
        
        /// <summary>
        /// Payer name box label
        /// </summary>
        private System.Windows.Forms.Label label39;
        
        /// <summary>
        /// Consent label
        /// </summary>
        private System.Windows.Forms.Label label40;
        
        /// <summary>
        /// Consent box
        /// </summary>
        private System.Windows.Forms.TextBox txtConsent;
        
        /// <summary>
        /// Refill response details group
        /// </summary>
        private System.Windows.Forms.GroupBox fraRefillResponseDetails;
        
        /// <summary>
        /// Refill reason box
        /// </summary>
        private System.Windows.Forms.TextBox txtRefillReason;
        
        /// <summary>
        /// Reason label
        /// </summary>
        private System.Windows.Forms.Label label34;
        
        /// <summary>
        /// Notes box
        /// </summary>
        private System.Windows.Forms.TextBox txtRefillNotes;
        
        /// <summary>
        /// Notes label
        /// </summary>
        private System.Windows.Forms.Label label35;
        
        /// <summary>
        /// Refill status box
        /// </summary>
        private System.Windows.Forms.TextBox txtRefillStatus;
        
        /// <summary>
        /// Status label
        /// </summary>
        private System.Windows.Forms.Label label41;
        
        /// <summary>
        /// Response box
        /// </summary>
        private System.Windows.Forms.TextBox txtResponse;
        
        /// <summary>
        /// Portal id box
        /// </summary>
        private System.Windows.Forms.TextBox txtPortalID;
        
        /// <summary>
        /// Texbox that is used to display account Id.
        /// </summary>
        private System.Windows.Forms.TextBox txtAccountID;
        
        /// <summary>
        /// Displays the portal label.
        /// </summary>
        private System.Windows.Forms.Label label42;
        
        /// <summary>
        /// Account id label.
        /// </summary>
        private System.Windows.Forms.Label label43;
        
        /// <summary>
        /// Unenrollment date Label
        /// </summary>
        private System.Windows.Forms.Label lblUnenrollDate;
        
        /// <summary>
        /// Control that is used to display un enrollment date.
        /// </summary>
        private System.Windows.Forms.DateTimePicker dtpUnenrollDate;
        
        /// <summary>
        /// Enrollment date Label
        /// </summary>
        private System.Windows.Forms.Label lblEnrollDate;
        
        /// <summary>
        /// Control that is used to display enrollment date
        /// </summary>
        private System.Windows.Forms.DateTimePicker dtpEnrollDate;
        
        /// <summary>
        /// Enrollment label.
        /// </summary>
        private System.Windows.Forms.Label label46;
        
        /// <summary>
        /// Unenrollment label
        /// </summary>
        private System.Windows.Forms.Label label47;
        
        /// <summary>
        /// The control that is used to specify the service level of the prescriber.
        /// </summary>
        private System.Windows.Forms.ListView lstProviderServiceLevel;
        
        /// <summary>
        /// Column header.
        /// </summary>
        private System.Windows.Forms.ColumnHeader columnHeader1;
        
        /// <summary>
        /// Service level label.
        /// </summary>
        private System.Windows.Forms.Label label44;
        
        /// <summary>
        /// Medications tab control
        /// </summary>
        private GalraNo.Controls.NGTabControl ngtabMedications;
        
        /// <summary>
        /// Prescribed tab
        /// </summary>
        private System.Windows.Forms.TabPage tpPrescribed;
        
        /// <summary>
        /// Prescribed substitution box
        /// </summary>
        private System.Windows.Forms.TextBox txtPrescribedSubstitution;
        
        /// <summary>
        /// Prescribed note box
        /// </summary>
        private System.Windows.Forms.TextBox txtPrescribedNote;
        
        /// <summary>
        /// Substitution label
        /// </summary>
        private System.Windows.Forms.Label label20;
        
        /// <summary>
        /// Prescribed NDCID box
        /// </summary>
        private System.Windows.Forms.TextBox txtPrescribedNDCID;
        
        /// <summary>
        /// Prescribed refill quantity box
        /// </summary>
        private System.Windows.Forms.TextBox txtPrescribedRefillQuantity;
        
        /// <summary>
        /// Prescribed sig box
        /// </summary>
        private System.Windows.Forms.TextBox txtPrescribedSig;
        
        /// <summary>
        /// NDC  label
        /// </summary>
        private System.Windows.Forms.Label label26;
        
        /// <summary>
        /// Prescribed units box
        /// </summary>
        private System.Windows.Forms.TextBox txtPrescribedUnits;
        
        /// <summary>
        /// Prescribed units label
        /// </summary>
        private System.Windows.Forms.Label label25;
        
        /// <summary>
        /// Prescribed DEA schedule box
        /// </summary>
        private System.Windows.Forms.TextBox txtPrescribedDEASchedule;
        
        /// <summary>
        /// Prescribed DEA schedule label
        /// </summary>
        private System.Windows.Forms.Label label24;
        
        /// <summary>
        /// Prescribed strength box
        /// </summary>
        private System.Windows.Forms.TextBox txtPrescribedStrength;
        
        /// <summary>
        /// Strength label
        /// </summary>
        private System.Windows.Forms.Label label23;
        
        /// <summary>
        /// Note  label
        /// </summary>
        private System.Windows.Forms.Label label22;
        
        /// <summary>
        /// Sig  label
        /// </summary>
        private System.Windows.Forms.Label label21;
        
        /// <summary>
        /// Refill label
        /// </summary>
        private System.Windows.Forms.Label label19;
        
        /// <summary>
        /// Prescribed medication quantity box
        /// </summary>
        private System.Windows.Forms.TextBox txtPrescribedMedicationQuantity;
        
        /// <summary>
        /// Prescribed days supply
        /// </summary>
        private System.Windows.Forms.TextBox txtPrescribedDaysSupply;
        
        /// <summary>
        /// Medication quantity label
        /// </summary>
        private System.Windows.Forms.Label label18;
        
        /// <summary>
        /// Days supply label
        /// </summary>
        private System.Windows.Forms.Label label17;
        
        /// <summary>
        /// Prescribed medication name
        /// </summary>
        private System.Windows.Forms.TextBox txtPrescribedMedicationName;

        /// <summary>
        /// Medication label
        /// </summary>
        private System.Windows.Forms.Label label2;
        
        /// <summary>
        /// Dispensed tab
        /// </summary>
        private System.Windows.Forms.TabPage tpDispensed;
        
        /// <summary>
        /// Dispensed substitution box
        /// </summary>
        private System.Windows.Forms.TextBox txtDispensedSubstitution;
        
        /// <summary>
        /// Dispensed note box
        /// </summary>
        private System.Windows.Forms.TextBox txtDispensedNote;
        
        /// <summary>
        /// Substitution label
        /// </summary>
        private System.Windows.Forms.Label label45;
        
        /// <summary>
        /// Dispensed NDCID box
        /// </summary>
        private System.Windows.Forms.TextBox txtDispensedNDCID;
        
        /// <summary>
        /// Dispensed refill quantity box
        /// </summary>
        private System.Windows.Forms.TextBox txtDispensedRefillQuantity;
        
        /// <summary>
        /// Dispensed sig box
        /// </summary>
        private System.Windows.Forms.TextBox txtDispensedSig;
        
        /// <summary>
        /// NDC  label
        /// </summary>
        private System.Windows.Forms.Label label48;
        
        /// <summary>
        /// Dispensed units box
        /// </summary>
        private System.Windows.Forms.TextBox txtDispensedUnits;
        
        /// <summary>
        /// Dispensed units label
        /// </summary>
        private System.Windows.Forms.Label label49;
        
        /// <summary>
        /// Dispensed DEA schedule box
        /// </summary>
        private System.Windows.Forms.TextBox txtDispensedDEASchedule;
        
        /// <summary>
        /// Dispensed DEA schedule label
        /// </summary>
        private System.Windows.Forms.Label label50;
        
        /// <summary>
        /// Dispensed strength box
        /// </summary>
        private System.Windows.Forms.TextBox txtDispensedStrength;
        
        /// <summary>
        /// Strength label
        /// </summary>
        private System.Windows.Forms.Label label51;
        
        /// <summary>
        /// Note  label
        /// </summary>
        private System.Windows.Forms.Label label52;
        
        /// <summary>
        /// Sig  label
        /// </summary>
        private System.Windows.Forms.Label label53;
        
        /// <summary>
        /// Refill label
        /// </summary>
        private System.Windows.Forms.Label label54;
        
        /// <summary>
        /// Dispensed medication quantity box
        /// </summary>
        private System.Windows.Forms.TextBox txtDispensedMedicationQuantity;
     
        /// <summary>
        /// Dispensed days supply
        /// </summary>
        private System.Windows.Forms.TextBox txtDispensedDaysSupply;
        
        /// <summary>
        /// Medication quantity label
        /// </summary>
        private System.Windows.Forms.Label label57;
        
        /// <summary>
        /// Days supply label
        /// </summary>
        private System.Windows.Forms.Label label58;
        
        /// <summary>
        /// Dispensed medication name
        /// </summary>
        private System.Windows.Forms.TextBox txtDispensedMedicationName;
        
        /// <summary>
        /// Medication label
        /// </summary>
        private System.Windows.Forms.Label label61;
        
        /// <summary>
        /// Prescribed tab
        /// </summary>
        private System.Windows.Forms.TabPage tabPage1;
        
        /// <summary>
        /// Textbox control that is used to set the substitution.
        /// </summary>
        private System.Windows.Forms.TextBox textBox1;
        
        /// <summary>
        /// Textbox control that is used to set the medication notes.
        /// </summary>
        private System.Windows.Forms.TextBox textBox2;
        
        /// <summary>
        /// Datetimepicker control that is used to select a date.
        /// </summary>
        private System.Windows.Forms.DateTimePicker dateTimePicker1;
        
        /// <summary>
        /// The label that displays the substitution.
        /// </summary>
        private System.Windows.Forms.Label label55;
        
        /// <summary>
        /// Textbox control that is used to set the NDC code.
        /// </summary>
        private System.Windows.Forms.TextBox textBox3;
        
        /// <summary>
        /// Textbox control that is used to set the refills.
        /// </summary>
        private System.Windows.Forms.TextBox textBox4;
        
        /// <summary>
        /// Textbox conrol that is used for sig information.
        /// </summary>
        private System.Windows.Forms.TextBox textBox5;
        
        /// <summary>
        /// Label that displays the NDC code.
        /// </summary>
        private System.Windows.Forms.Label label62;
        
        /// <summary>
        /// Textbox control that is used to set the units.
        /// </summary>
        private System.Windows.Forms.TextBox textBox6;
        
        /// <summary>
        /// Label that displays the units.
        /// </summary>
        private System.Windows.Forms.Label label63;
        
        /// <summary>
        /// Textbox control that is used to select the dosage form.
        /// </summary>
        private System.Windows.Forms.TextBox textBox7;
        
        /// <summary>
        /// Label that displays the dosage form.
        /// </summary>
        private System.Windows.Forms.Label label64;
        
        /// <summary>
        /// Textbox control that is used to select the strength.
        /// </summary>
        private System.Windows.Forms.TextBox textBox8;
        
        /// <summary>
        /// Label that displays the strength.
        /// </summary>
        private System.Windows.Forms.Label label65;
        
        /// <summary>
        /// Displays the note label.
        /// </summary>
        private System.Windows.Forms.Label label66;
        
        /// <summary>
        /// This is the label control that is used to display the sig of a medication.
        /// </summary>
        private System.Windows.Forms.Label label67;
        
        /// <summary>
        /// Label control that is used to display the refill data on a medication.
        /// </summary>
        private System.Windows.Forms.Label label68;
        
        /// <summary>
        /// Label that displays the written date.
        /// </summary>
        private System.Windows.Forms.Label label69;
        
        /// <summary>
        /// Datetimepicker that is used to set the written date.
        /// </summary>
        private System.Windows.Forms.DateTimePicker dateTimePicker2;
        
        /// <summary>
        /// Label control that is used to display the last fill date.
        /// </summary>
        private System.Windows.Forms.Label label70;
        
        /// <summary>
        /// Textbox control that is used to set the quantity.
        /// </summary>
        private System.Windows.Forms.TextBox textBox9;
        
        /// <summary>
        /// Textbox control that is used to set the days supply.
        /// </summary>
        private System.Windows.Forms.TextBox textBox10;
        
        /// <summary>
        /// Label that displasy the quantity.
        /// </summary>
        private System.Windows.Forms.Label label71;
        
        /// <summary>
        /// Label that displays the days supply.
        /// </summary>
        private System.Windows.Forms.Label label72;
        
        /// <summary>
        /// Label that displays the last fill date.
        /// </summary>
        private System.Windows.Forms.Label label73;
        
        /// <summary>
        /// Label that displays the written date.
        /// </summary>
        private System.Windows.Forms.Label label74;
        
        /// <summary>
        /// Textbox control that is used to select the medication name.
        /// </summary>
        private System.Windows.Forms.TextBox textBox11;
        
        /// <summary>
        /// Label that displays the medication name.
        /// </summary>
        private System.Windows.Forms.Label label75;
        
        /// <summary>
        /// TabPage control that is used to display meication.
        /// </summary>
        private System.Windows.Forms.TabPage tabPage2;
        
        /// <summary>
        /// Textbox control that is used to select the substitution.
        /// </summary>
        private System.Windows.Forms.TextBox textBox12;
        
        /// <summary>
        /// Textbox control that is used to select the medication notes.
        /// </summary>
        private System.Windows.Forms.TextBox textBox13;
        
        /// <summary>
        /// Datetimepicker that is used to set the last fill date.
        /// </summary>
        private System.Windows.Forms.DateTimePicker dateTimePicker3;
        
        /// <summary>
        /// Label control that is used to display the substitution.
        /// </summary>
        private System.Windows.Forms.Label label76;
        
        /// <summary>
        /// Textbox control that is used to set the NDC code.
        /// </summary>
        private System.Windows.Forms.TextBox textBox14;
        
        /// <summary>
        /// Textbox control that is used to set the refills.
        /// </summary>
        private System.Windows.Forms.TextBox textBox15;
        
        /// <summary>
        /// Textbox control that is used to set the sig.
        /// </summary>
        private System.Windows.Forms.TextBox textBox16;
       
        /// <summary>
        /// Label control that is used to display the NDC code.
        /// </summary>
        private System.Windows.Forms.Label label77;
        
        /// <summary>
        /// Textbox control to set the units.
        /// </summary>
        private System.Windows.Forms.TextBox textBox17;
       
        /// <summary>
        /// Label control that displays the units.
        /// </summary>
        private System.Windows.Forms.Label label78;
        
        /// <summary>
        /// Textbox control that is used to set the dosage form.
        /// </summary>
        private System.Windows.Forms.TextBox textBox18;
       
        /// <summary>
        /// Label that displays the dosage form.
        /// </summary>
        private System.Windows.Forms.Label label79;
        
        /// <summary>
        /// Textbox control that is used to select the strength.
        /// </summary>
        private System.Windows.Forms.TextBox textBox19;
        
        /// <summary>
        /// Label control that displays the strength.
        /// </summary>
        private System.Windows.Forms.Label label80;
        
        /// <summary>
        /// Label control that displays the note.
        /// </summary>
        private System.Windows.Forms.Label label81;
       
        /// <summary>
        /// Label control that displays the medication SIG.
        /// </summary>
        private System.Windows.Forms.Label label82;
       
        /// <summary>
        /// Label control that displays refills.
        /// </summary>
        private System.Windows.Forms.Label label83;
        
        /// <summary>
        /// Label control that shows the written date is not supplied.
        /// </summary>
        private System.Windows.Forms.Label label84;
        
        /// <summary>
        /// Datetimepicker control that provides the written date.
        /// </summary>
        private System.Windows.Forms.DateTimePicker dateTimePicker4;
        
        /// <summary>
        /// Label control that displays the last fill date.
        /// </summary>
        private System.Windows.Forms.Label label85;
       
        /// <summary>
        /// Textbox that is used to display the quantity.
        /// </summary>
        private System.Windows.Forms.TextBox textBox20;
        
        /// <summary>
        /// Textbox that is used to display days supply.
        /// </summary>
        private System.Windows.Forms.TextBox textBox21;
        
        /// <summary>
        /// Label that displays the quantity.
        /// </summary>
        private System.Windows.Forms.Label label86;
       
        /// <summary>
        /// Label that displays the days supply.
        /// </summary>
        private System.Windows.Forms.Label label87;
        
        /// <summary>
        /// Label control that displays the last fill date
        /// </summary>
        private System.Windows.Forms.Label label88;
        
        /// <summary>
        /// Label that displays the written date
        /// </summary>
        private System.Windows.Forms.Label label89;
        
        /// <summary>
        /// Textbox that is used to display the medication name.
        /// </summary>
        private System.Windows.Forms.TextBox textBox22;
        
        /// <summary>
        /// Label control that is used to display the medication name.
        /// </summary>
        private System.Windows.Forms.Label label90;
        
        /// <summary>
        /// Requested tab
        /// </summary>
        private System.Windows.Forms.TabPage tpRequested;
        
        /// <summary>
        /// Requested substitution box
        /// </summary>
        private System.Windows.Forms.TextBox txtRequestedSubstitution;
        
        /// <summary>
        /// Requested note box
        /// </summary>
        private System.Windows.Forms.TextBox txtRequestedNote;
        
        /// <summary>
        /// Substitution label
        /// </summary>
        private System.Windows.Forms.Label label91;
        
        /// <summary>
        /// Requested NDCID box
        /// </summary>
        private System.Windows.Forms.TextBox txtRequestedNDCID;
        
        /// <summary>
        /// Requested refill quantity box
        /// </summary>
        private System.Windows.Forms.TextBox txtRequestedRefillQuantity;
        
        /// <summary>
        /// Requested sig box
        /// </summary>
        private System.Windows.Forms.TextBox txtRequestedSig;
        
        /// <summary>
        /// NDC  label
        /// </summary>
        private System.Windows.Forms.Label label92;
        
        /// <summary>
        /// Requested units box
        /// </summary>
        private System.Windows.Forms.TextBox txtRequestedUnits;
        
        /// <summary>
        /// Requested units label
        /// </summary>
        private System.Windows.Forms.Label label93;
        
        /// <summary>
        /// Requested DEA schedule box
        /// </summary>
        private System.Windows.Forms.TextBox txtRequestedDEASchedule;
        
        /// <summary>
        /// Requested DEA schedule label
        /// </summary>
        private System.Windows.Forms.Label label94;
        
        /// <summary>
        /// Requested strength box
        /// </summary>
        private System.Windows.Forms.TextBox txtRequestedStrength;
        
        /// <summary>
        /// Strength label
        /// </summary>
        private System.Windows.Forms.Label label95;
        
        /// <summary>
        /// Note  label
        /// </summary>
        private System.Windows.Forms.Label label96;
        
        /// <summary>
        /// Sig  label
        /// </summary>
        private System.Windows.Forms.Label label97;
        
        /// <summary>
        /// Refill label
        /// </summary>
        private System.Windows.Forms.Label label98;
        
        /// <summary>
        /// Requested medication quantity box
        /// </summary>
        private System.Windows.Forms.TextBox txtRequestedMedicationQuantity;
        
        /// <summary>
        /// Requested days supply
        /// </summary>
        private System.Windows.Forms.TextBox txtRequestedDaysSupply;
        
        /// <summary>
        /// Medication quantity label
        /// </summary>
        private System.Windows.Forms.Label label101;
        
        /// <summary>
        /// Days supply label
        /// </summary>
        private System.Windows.Forms.Label label102;
        
        /// <summary>
        /// Requested medication name
        /// </summary>
        private System.Windows.Forms.TextBox txtRequestedMedicationName;
        
        /// <summary>
        /// Medication label
        /// </summary>
        private System.Windows.Forms.Label label105;
        
        /// <summary>
        /// Prescribed drug covereage status list
        /// </summary>
        private System.Windows.Forms.ListView lstPrescribedDrugCovereageStatus;
        
        /// <summary>
        /// Column header
        /// </summary>
        private System.Windows.Forms.ColumnHeader columnHeader2;

        /// <summary>
        /// Coverage status label
        /// </summary>
        private System.Windows.Forms.Label label99;

        /// <summary>
        /// Dispensed drug covereage status list
        /// </summary>
        private System.Windows.Forms.ListView lstDispensedDrugCovereageStatus;
        
        /// <summary>
        /// Column header
        /// </summary>
        private System.Windows.Forms.ColumnHeader columnHeader3;

        /// <summary>
        /// Coverage status label
        /// </summary>
        private System.Windows.Forms.Label label106;

        /// <summary>
        /// Requested drug covereage status list
        /// </summary>
        private System.Windows.Forms.ListView lstRequestedDrugCovereageStatus;
        
        /// <summary>
        /// Column header
        /// </summary>
        private System.Windows.Forms.ColumnHeader columnHeader4;

        /// <summary>
        /// Coverage status label
        /// </summary>
        private System.Windows.Forms.Label label107;

        /// <summary>
        /// Prescribed Diagnoses
        /// </summary>
        private System.Windows.Forms.TextBox txtPrescribedDiagnoses;

        /// <summary>
        /// Label for Prescribed Diagnoses
        /// </summary>
        private System.Windows.Forms.Label PrescribedDiagnosisLabel;

        /// <summary>
        /// Dispensed Diagnoses
        /// </summary>
        private System.Windows.Forms.TextBox txtDispensedDiagnoses;

        /// <summary>
        /// Label for Dispensed Diagnoses
        /// </summary>
        private System.Windows.Forms.Label DispensedDiagnosisLabel;

        /// <summary>
        /// Requested Diagnoses
        /// </summary>
        private System.Windows.Forms.TextBox txtRequestedDiagnoses;
        
        /// <summary>
        /// Label for Requested Diagnoses
        /// </summary>
        private System.Windows.Forms.Label RequestedDiagnosisLabel;

        /// <summary>
        /// Textbox control that is used to display the drug DB qualifier.
        /// </summary>
        private System.Windows.Forms.TextBox txtPrescribedDrugDBQualifier;
        
        /// <summary>
        /// The label that displays the drug DB qualifier.
        /// </summary>
        private System.Windows.Forms.Label label113;
        
        /// <summary>
        /// Textbox control that is used to display the drug DB code.
        /// </summary>
        private System.Windows.Forms.TextBox txtPrescribedDrugDBCode;
        
        /// <summary>
        /// The label that is used to display the drug DB code.
        /// </summary>
        private System.Windows.Forms.Label label111;
        
        /// <summary>
        /// Textbox control that is used to display the potency code.
        /// </summary>
        private System.Windows.Forms.TextBox txtPrescribedPotencyCode;
        
        /// <summary>
        /// Displays the potency code label.
        /// </summary>
        private System.Windows.Forms.Label label108;
        
        /// <summary>
        /// Textbox control that is used to display the drug DB qualifier.
        /// </summary>
        private System.Windows.Forms.TextBox txtDispensedDrugDBQualifier;
        
        /// <summary>
        /// The label that displays the drug DB qualifier.
        /// </summary>
        private System.Windows.Forms.Label label114;
        
        /// <summary>
        /// Textbox control that is used to display the drug DB code.
        /// </summary>
        private System.Windows.Forms.TextBox txtDispensedDrugDBCode;
        
        /// <summary>
        /// The label that is used to display the drug DB code.
        /// </summary>
        private System.Windows.Forms.Label label115;
        
        /// <summary>
        /// Textbox control that is used to display the drug DB qualifier.
        /// </summary>
        private System.Windows.Forms.TextBox txtRequestedDrugDBQualifier;
        
        /// <summary>
        /// The label that displays the drug DB qualifier.
        /// </summary>
        private System.Windows.Forms.Label label116;
        
        /// <summary>
        /// Textbox control that is used to display the drug DB code.
        /// </summary>
        private System.Windows.Forms.TextBox txtRequestedDrugDBCode;
        
        /// <summary>
        /// The label that is used to display the drug DB code.
        /// </summary>
        private System.Windows.Forms.Label label117;
        
        /// <summary>
        /// Textbox control that is used to display the potency code.
        /// </summary>
        private System.Windows.Forms.TextBox txtDispensedPotencyCode;
        
        /// <summary>
        /// Displays the potency code label.
        /// </summary>
        private System.Windows.Forms.Label label118;
        
        /// <summary>
        /// Textbox control that is used to display the potency code.
        /// </summary>
        private System.Windows.Forms.TextBox txtRequestedPotencyCode;
        
        /// <summary>
        /// Displays the potency code label.
        /// </summary>
        private System.Windows.Forms.Label label119;
        
        /// <summary>
        /// The textbox control that is used to set document dates for medication.
        /// </summary>
        private System.Windows.Forms.TextBox txtPrescribedDates;
        
        /// <summary>
        /// The label that displays the document dates for medication.
        /// </summary>
        private System.Windows.Forms.Label label120;
        
        /// <summary>
        /// Textbox that is used to set document dates for Dispensed medication.
        /// </summary>
        private System.Windows.Forms.TextBox txtDispensedDates;
        
        /// <summary>
        /// Label that displays document dates for Dispensed medication.
        /// </summary>
        private System.Windows.Forms.Label label15;
        
        /// <summary>
        /// Textbox control that is used to set document dates for requested medication.
        /// </summary>
        private System.Windows.Forms.TextBox txtRequestedDates;
        
        /// <summary>
        /// Label that displays document dates for requested medication.
        /// </summary>
        private System.Windows.Forms.Label label16;
        
        /// <summary>
        /// Specialty code box
        /// </summary>
        private System.Windows.Forms.TextBox txtSpecialtyCode;
        
        /// <summary>
        /// Specialty code label
        /// </summary>
        private System.Windows.Forms.Label label56;

        /// <summary>
        /// Status strip
        /// </summary>
        private System.Windows.Forms.StatusStrip statusStrip1;

        /// <summary>
        /// Status label
        /// </summary>
        private System.Windows.Forms.ToolStripStatusLabel lblIsValid;
        /// <summary>
        /// Shows the routing header's RelatesToMessageID on the Misc tab. LoadMessage fills it for
        /// every message type that gets past the type switch, in the same step as the message id,
        /// order number, reference number and sent time.
        /// </summary>
        private System.Windows.Forms.TextBox txtRelatesToMessageID;
        /// <summary>
        /// Caption for txtRelatesToMessageID, placed above it on the Misc tab below the message id
        /// row.
        /// </summary>
        private System.Windows.Forms.Label label59;
        #endregion Fields
        #region Properties
        
        /// <summary>
        /// Message ID
        /// </summary>
        public string MessageID { get { return msMessageID; } set { msMessageID = value; } }

        /// <summary>
        /// task ID
        /// </summary>
        public string TaskID { get { return msTaskID; } set { msTaskID = value; } }

        #endregion Properties
        #region Constructors

        /// <summary>
        /// Constructor
        /// </summary>
        public frmRefillRequestDetails() {
            // Both ids start as empty strings, not null, so LoadMessage can test MessageID with
            // IsNullOrEmpty and fall back to the task lookup when only TaskID was given. Callers
            // set one of the two properties after construction and before the form is first shown,
            // because the Load event is what reads them.
            msTaskID = string.Empty;
            msMessageID = string.Empty;
            // Creates every control, including the three twelve-item coverage lists and the
            // eight-item service level list. LoadMessage and its helpers depend on those lists
            // already holding their fixed items at fixed positions.
            InitializeComponent();
        }

        #endregion Constructors
        #region Events
        
        /// <summary>
        /// Button click
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">event args</param>
        private void cmdClose_Click(object sender, System.EventArgs e) {
            // Closing is the form's only action; nothing is written back anywhere, because every
            // field is display only.
            this.Close();
        }

        /// <summary>
        /// On load
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">event args</param>
        private void frmRefillRequestDetails_Load(object sender, System.EventArgs e) {
            // Fills the controls first and removes the tabs that have no data, so the read-only
            // pass that follows walks only the tab pages that are still present.
            LoadMessage();
            // Has to run after LoadMessage because it iterates the current TabPages collections.
            // It also runs when LoadMessage returned early or failed, so the dialog is locked in
            // every case.
            MakeAllReadOnly();
        }

        /// <summary>
        /// Special handling of key presses
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">event</param>
        private void frmRefillRequestDetails_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e) {
            // The form has KeyPreview set in InitializeComponent, so this shortcut reaches the
            // form even while a text box or list inside a tab has focus.
            if (e.Shift && e.Control && e.KeyCode == Keys.C) {
                // Clears whatever the clipboard held before, so only the message text is left on
                // it afterwards.
                Clipboard.Clear();
                // msXMLMessage is the raw request_message column read by LoadMessage, before any
                // parsing. It is only assigned once a message history row is found.
                Clipboard.SetText(msXMLMessage);
            }
        }

        /// <summary>
        /// Check is item so we can keep it so
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">event</param>
        private void List_ItemChecked(object sender, ItemCheckedEventArgs e) {
            // Any change to an item's Checked state, from code or from a user click, raises
            // ItemChecked. This handler sets the check back to whatever the item's Tag holds, so
            // the lists show data but cannot be changed by the user. A Tag holds either the
            // designer string "false" or a bool stored by SetServiceLevel or
            // SetDrugCovereageStatus. bool.ToString gives "True" or "False", which bool.Parse
            // accepts because it ignores case.
            try {
                if (e != null && e.Item != null) {
                    // A Tag that is null or not a boolean word makes this line throw. The error
                    // goes to Utility.CatchHandler and does not escape the event.
                    e.Item.Checked = bool.Parse(e.Item.Tag.ToString());
                }
            } catch(Exception ex) {
                Utility.CatchHandler(ex, "List_ItemChecked()");
            }
        }
       
        /// <summary>
        /// Check validity
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">event args</param>
        private void lblIsValid_Click(object sender, System.EventArgs e) {
            // The label is drawn as a link only when validation failed, but it handles clicks
            // either way. ShowValidationError decides whether there is any stored error to show.
            ShowValidationError();
        }
        #endregion Events

        #region Methods
        
        /// <summary>
        /// Load the message so we can display it
        /// </summary>
        private void LoadMessage() {
            // The whole body runs inside one try. Any failure in reading, parsing or filling stops
            // the fill at that point and leaves the controls filled so far as they are. The error
            // is reported through Utility.CatchHandler, and the Load handler still goes on to
            // MakeAllReadOnly.
            try {
                // One local per message kind; only the one matching the stored type is assigned,
                // and its parts are copied into the shared part locals below.
                RxRefillRequest rxRefillRequest;
                NewRxRequest newRxRequest;
                RxRefillResponse rxRefillResponse;
                PrescriberEnrollmentRequest prescriberEnrollmentRequest;
                PrescriberEnrollmentRequest prescriberEnrollmentResponse;
                LanteToProviderUpdateRequest lanteToProviderUpdateRequest;
                
                // The part locals start as null. Each case of the type switch sets the parts its
                // message carries. The display sections further down treat null as "not present"
                // and then remove the matching tab or hide the matching group.
                erxPatient patientData = null;
                RoutingInfo routingData = null;
                Prescriber prescriberData = null;
                Prescriber supervisorData = null;
                Medication medDispensedData = null;
                Medication medPrescribedData = null;
                Medication medRequestedData = null;
                Pharmacy pharmacyData = null;
                // Starts as the refill request type only as a default. It is replaced by the
                // parsed request_type once a history row is found, before anything depends on it.
                enumMessageType messageType = enumMessageType.RxRefillRequestTransaction;
                string orderNumber = string.Empty;
                string referenceNumber = string.Empty;
                BenefitsCoordination benefitsCdoData = null;
                ApprovalStatus approvalStatus = null;
                DirectoryInformation directoryInfo = null;
                // Starts as RxReceiver and is replaced by the schema that
                // Utility.GetSchemaFileName detects from the XML. Both the readers and the units
                // lookup use it.
                enumMessageSchema schemaType = enumMessageSchema.RxReceiver;

                // One database connection serves both lookups below. The using block disposes of
                // it when the block ends, including on each early return.
                using (DatabaseClient dbClient = Utility.OpenDBConnection()) {

                    // A caller that set only TaskID gets the message id from the refill request
                    // table here. A caller that set MessageID skips this lookup entirely, and
                    // TaskID is then not used.
                    if (string.IsNullOrEmpty(msMessageID)) {
                        // The task id is passed as parameter p1, not spliced into the SQL text. If
                        // several rows match, only the first row's request_id is used.
                        using (SmartDataTable dtMessage = new SmartDataTable("SELECT request_id FROM rx_refill_request WHERE workflow_task_id = p1", dbClient, new SmartParam("p1", msTaskID))) {
                            if (dtMessage.Count > 0) {
                                // Storing the id in the field also updates the public MessageID
                                // property, since that property reads this field.
                                msMessageID = dtMessage[0]["request_id"].GetString();
                            }
                            else {
                                // With no matching refill request, the method shows this error and
                                // returns. The form still opens with its designer defaults and an
                                // empty status label, and the Load handler still makes it
                                // read-only.
                                MessageBox.Show(string.Format("Unable to find refill request with the supplied task id: {0}", msTaskID), "", MessageBoxButtons.OK, MessageBoxIcon.Error);
                                return;
                            }
                        }
                    }

                    // Reads the stored XML and the type name that picks the reader below. Only the
                    // first row is used when several match the id.
                    using (SmartDataTable dtMessage = new SmartDataTable("SELECT request_message, erx_type, request_type FROM erx_message_history WHERE message_id = p1", dbClient, new SmartParam("p1", msMessageID))) {

                        if (dtMessage.Count > 0) {

                            // request_type has to be the name of an enumMessageType member,
                            // matched without regard to case. Any other text makes Enum.Parse
                            // throw, which ends the load through the outer catch before the title
                            // or any control changes.
                            messageType = (enumMessageType)Enum.Parse(typeof(enumMessageType), dtMessage[0]["request_type"].GetString(), true);
                            // Kept in a field so that the Ctrl+Shift+C handler can later copy
                            // exactly this text.
                            msXMLMessage = dtMessage[0]["request_message"].GetString();

                            // Validation runs before parsing, so the status strip reports schema
                            // validity even when a reader later fails on the same XML.
                            ValidateXML(msXMLMessage);

                            // The detected schema is passed to most of the readers. In the
                            // medication sections it also decides which quantity code is looked up
                            // for the Units box.
                            schemaType = Utility.GetSchemaFileName(msXMLMessage);

                            // Each case sets the window title and assigns the parts its message
                            // type carries. Parts a case does not assign keep their null start
                            // values, and the display code below treats them as absent.
                            switch (messageType) {

                                // A refill request carries both prescribed and dispensed
                                // medication, so both medication sub-tabs stay. No approval status
                                // is set, so the response group is hidden.
                                case enumMessageType.RxRefillRequestTransaction: {

                                        this.Text = "Refill Request Details";

                                        // The reader is built for the detected schema and turns
                                        // the XML into an RxRefillRequest whose parts are copied
                                        // out below.
                                        RxRefillRequestReader refillRequestReader = new RxRefillRequestReader(schemaType);
                                        rxRefillRequest = refillRequestReader.GetRxRefillRequestReader(msXMLMessage);

                                        patientData = rxRefillRequest.Patient;
                                        routingData = rxRefillRequest.Header;
                                        prescriberData = rxRefillRequest.Prescriber;
                                        supervisorData = rxRefillRequest.Supervisor;
                                        medDispensedData = rxRefillRequest.MedicationDispensed;
                                        medPrescribedData = rxRefillRequest.MedicationPrescribed;
                                        pharmacyData = rxRefillRequest.Pharmacy;
                                        // The order number and reference number come from the
                                        // routing header and fill the two top boxes of the Misc
                                        // tab.
                                        orderNumber = rxRefillRequest.Header.PrescriberOrderNumber;
                                        referenceNumber = rxRefillRequest.Header.RxReferenceNumber;

                                        // Only the first benefits coordination entry is displayed;
                                        // any further entries are not shown anywhere on the form.
                                        if (rxRefillRequest.BenefitsCoordination.Count > 0) {
                                            benefitsCdoData = rxRefillRequest.BenefitsCoordination[0];
                                        }

                                        directoryInfo = null;

                                        break;

                                    }

                                // A new prescription carries no dispensed medication, so the
                                // Dispensed sub-tab is removed further down.
                                case enumMessageType.NewRxTransaction: {

                                        this.Text = "New Rx Details";

                                        NewRxReader newRxReader = new NewRxReader(schemaType);
                                        newRxRequest = newRxReader.GetNewRxRequest(msXMLMessage);

                                        patientData = newRxRequest.Patient;
                                        routingData = newRxRequest.Header;
                                        prescriberData = newRxRequest.Prescriber;
                                        supervisorData = newRxRequest.Supervisor;
                                        medPrescribedData = newRxRequest.MedicationPrescribed;
                                        medDispensedData = null;
                                        pharmacyData = newRxRequest.Pharmacy;
                                        orderNumber = newRxRequest.Header.PrescriberOrderNumber;
                                        referenceNumber = newRxRequest.Header.RxReferenceNumber;

                                        if (newRxRequest.BenefitsCoordination.Count > 0) {
                                            benefitsCdoData = newRxRequest.BenefitsCoordination[0];
                                        }

                                        directoryInfo = null;

                                        break;

                                    }

                                // Refill responses are the only case that sets approvalStatus, so
                                // the Refill Response Details group is shown only for them.
                                case enumMessageType.RxRefillRequestTransactionResponse: {

                                        this.Text = "Refill Response Details";

                                        RxRefillResponseReader refillResponseReader = new RxRefillResponseReader(schemaType);
                                        rxRefillResponse = refillResponseReader.GetRxRefillResponse(msXMLMessage);

                                        patientData = rxRefillResponse.Patient;
                                        routingData = rxRefillResponse.Header;
                                        prescriberData = rxRefillResponse.Prescriber;
                                        supervisorData = rxRefillResponse.Supervisor;
                                        medPrescribedData = rxRefillResponse.MedicationPrescribed;
                                        medDispensedData = rxRefillResponse.MedicationDispensed;
                                        pharmacyData = rxRefillResponse.Pharmacy;
                                        orderNumber = rxRefillResponse.Header.PrescriberOrderNumber;
                                        referenceNumber = rxRefillResponse.Header.RxReferenceNumber;

                                        if (rxRefillResponse.BenefitsCoordination.Count > 0) {
                                            benefitsCdoData = rxRefillResponse.BenefitsCoordination[0];
                                        }

                                        // Carries the approve or deny flag, the reason, the
                                        // response value and a note that the refill response
                                        // section shows.
                                        approvalStatus = rxRefillResponse.ApprovalStatus;
                                        directoryInfo = null;

                                        break;

                                    }

                                // The four prescriber enrollment request types share one reader,
                                // which is given the message type so it can read the matching
                                // body. These messages carry no patient, supervisor, pharmacy or
                                // medication data, so those tabs are removed. Only the provider
                                // and Misc tabs remain, together with the enrollment fields.
                                case enumMessageType.RxAddPrescriberRequest:
                                case enumMessageType.RxDropPrescriberRequest:
                                case enumMessageType.RxUpdatePrescriberRequest:
                                case enumMessageType.RxReplacePrescriberRequest: {

                                        this.Text = "Enrollment Request Details";

                                        PrescriberEnrollmentRequestReader PrescriberEnrollmentRequestReader = new PrescriberEnrollmentRequestReader(schemaType);
                                        prescriberEnrollmentRequest = PrescriberEnrollmentRequestReader.GetPrescriberEnrollmentRequest(msXMLMessage, messageType);

                                        patientData = null;
                                        routingData = prescriberEnrollmentRequest.Header;
                                        prescriberData = prescriberEnrollmentRequest.Prescriber;
                                        supervisorData = null;
                                        medDispensedData = null;
                                        medPrescribedData = null;
                                        pharmacyData = null;
                                        // Null order and reference numbers leave those Misc boxes
                                        // empty.
                                        orderNumber = null;
                                        referenceNumber = null;
                                        benefitsCdoData = null;
                                        approvalStatus = null;
                                        // The directory information drives the account, portal,
                                        // enroll date, unenroll date and service level controls on
                                        // the Provider tab.
                                        directoryInfo = prescriberEnrollmentRequest.DirecotryInfo;

                                        break;

                                    }

                                // Enrollment responses are always read with the RxKit schema,
                                // whatever GetSchemaFileName detected for this message.
                                case enumMessageType.RxAddPrescriberResponse:
                                case enumMessageType.RxDropPrescriberResponse:
                                case enumMessageType.RxUpdatePrescriberResponse:
                                case enumMessageType.RxReplacePrescriberResponse: {

                                        this.Text = "Enrollment Response Details";

                                        PrescriberEnrollmentResponseReader PrescriberEnrollmentResponseReader = new PrescriberEnrollmentResponseReader(enumMessageSchema.RxKit);
                                        prescriberEnrollmentResponse = PrescriberEnrollmentResponseReader.GetPrescriberEnrollmentResponse(msXMLMessage, messageType);

                                        patientData = null;
                                        routingData = prescriberEnrollmentResponse.Header;
                                        prescriberData = prescriberEnrollmentResponse.Prescriber;
                                        supervisorData = null;
                                        medDispensedData = null;
                                        medPrescribedData = null;
                                        pharmacyData = null;
                                        orderNumber = null;
                                        referenceNumber = null;
                                        benefitsCdoData = null;
                                        approvalStatus = null;
                                        directoryInfo = prescriberEnrollmentResponse.DirecotryInfo;

                                        break;

                                    }

                                // The provider update message has no directory block of its own. A
                                // new DirectoryInformation is built so that its TransactionSupport
                                // value can feed the service level list. Its other fields keep
                                // whatever defaults DirectoryInformation gives them.
                                case enumMessageType.LanteToProviderUpdateRequest: {

                                        this.Text = "Provider Update Details";

                                        // This reader takes no schema argument, unlike the others.
                                        LanteToProviderUpdateReader lanteToProviderUpdateRequestReader = new LanteToProviderUpdateReader();
                                        lanteToProviderUpdateRequest = lanteToProviderUpdateRequestReader.GetLanteToProviderUpdateRequest(msXMLMessage);

                                        patientData = null;
                                        routingData = lanteToProviderUpdateRequest.Header;
                                        prescriberData = lanteToProviderUpdateRequest.Prescriber;
                                        supervisorData = null;
                                        medDispensedData = null;
                                        medPrescribedData = null;
                                        pharmacyData = null;
                                        orderNumber = null;
                                        referenceNumber = null;
                                        benefitsCdoData = null;
                                        approvalStatus = null;
                                        directoryInfo = new DirectoryInformation();
                                        directoryInfo.ServiceLevel = lanteToProviderUpdateRequest.TransactionSupport;

                                        break;

                                    }
                                // Types with no case here show an error and return before any
                                // control is filled, so the title is left as "Unknown Details".
                                default: {
                                        this.Text = "Unknown Details";
                                        MessageBox.Show(string.Format("Unable to parse a message of type {0}", messageType.ToString()), "", MessageBoxButtons.OK, MessageBoxIcon.Error);
                                        return;
                                    }
                            }
                        }

                        else {
                            // With no history row the method returns early. ValidateXML never ran,
                            // so the status label keeps its empty designer text.
                            MessageBox.Show(string.Format("Unable to find a message with the supplied message id: {0}", msMessageID), "", MessageBoxButtons.OK, MessageBoxIcon.Error);
                            return;
                        }
                    }

                    // Every case that reaches this point has assigned routingData, so the header
                    // fields are written without a null check. orderNumber and referenceNumber are
                    // null for enrollment and update messages, which leaves those boxes empty.
                    txtOrderID.Text = orderNumber;
                    txtReferenceID.Text = referenceNumber;
                    // The DateTime(ticks, kind) constructor keeps the clock value and only marks
                    // it as UTC. The text therefore shows the header time as stored, which matches
                    // the "Sent Time (UTC)" caption. It is formatted with the current culture's
                    // default date and time pattern.
                    txtSentTime.Text = new DateTime(routingData.SentTime.Ticks, DateTimeKind.Utc).ToString();
                    txtMessageID.Text = routingData.MessageID;
                    txtRelatesToMessageID.Text = routingData.RelatesToMessageID;

                    // Without a patient, the whole Patient tab is removed. With one, the name,
                    // address, numbers, ids, birth date and email are copied through the shared
                    // ERx user controls.
                    if (patientData != null) {
                        this.PatientName.SetName(patientData.Name);
                        this.PatientAddress.SetAddress(patientData.Address);
                        this.PatientNumbers.SetNumbers(patientData.ContactNumbers);
                        this.PatientIDs.SetIDs(patientData.PatientIds);
                        // The picker gets the birth date before the check below decides whether
                        // the picker or the "Not Supplied" label is shown.
                        this.dtpDOB.Value = patientData.DateOfBirth;
                        this.txtPatientEmail.Text = patientData.EMailAddress;

                        // Utility.DefaultDate marks a date that was not supplied. The "Not
                        // Supplied" label sits where the picker is and takes its place, and both
                        // visibilities are set explicitly in each branch.
                        if (patientData.DateOfBirth == Utility.DefaultDate()) {
                            this.lblNoDOB.Visible = true;
                            this.dtpDOB.Visible = false;
                        }
                        else {
                            this.lblNoDOB.Visible = false;
                            this.dtpDOB.Visible = true;
                        }

                        // Only _M and _F get names. Any other gender value shows "Unknown", which
                        // is also the label's designer text.
                        switch (patientData.Gender) {
                            case enumGender._M: {

                                    this.lblGender.Text = "Male";
                                    break;
                                }

                            case enumGender._F: {

                                    this.lblGender.Text = "Female";
                                    break;
                                }

                            default: {

                                    this.lblGender.Text = "Unknown";
                                    break;
                                }
                        }
                    }
                    else {
                        // Removing the page also removes it from the set that MakeAllReadOnly
                        // later walks.
                        this.ngtabMain.TabPages.Remove(tpPatient);
                    }

                    // Fills the Provider tab from the prescriber part: name, address, contact
                    // numbers, prescriber ids, agent name, clinic name, and the specialty code
                    // shown in the Specialty box.
                    if (ProviderName != null) {

                        this.ProviderName.SetName(prescriberData.Name);
                        this.ProviderAddress.SetAddress(prescriberData.Address);
                        this.ProviderNumbers.SetNumbers(prescriberData.ContactNumbers);
                        this.ProviderIDs.SetIDs(prescriberData.PrescriberIDs);
                        this.ProviderAgentName.SetName(prescriberData.AgentName);
                        this.txtProviderClinicName.Text = prescriberData.ClinicName;
                        this.txtProviderSpecialty.Text = prescriberData.SpecialtyCode;
                    }
                    else {
                        this.ngtabMain.TabPages.Remove(tpProvider);
                    }

                    // The Supervisor tab is kept only when a supervisor part exists and its name
                    // renders as non-empty text. A supervisor element with an empty name is
                    // treated as absent.
                    if (supervisorData != null && !string.IsNullOrEmpty(supervisorData.Name.ToString())) {

                        this.SupervisorName.SetName(supervisorData.Name);
                        this.SupervisorAddress.SetAddress(supervisorData.Address);
                        this.SupervisorNumbers.SetNumbers(supervisorData.ContactNumbers);
                        this.SupervisorIDs.SetIDs(supervisorData.PrescriberIDs);
                        this.SupervisorAgentName.SetName(supervisorData.AgentName);
                        this.txtSupervisorClinicName.Text = supervisorData.ClinicName;
                        this.txtSupervisorSpecialty.Text = supervisorData.SpecialtyCode;
                    }
                    else {
                        this.ngtabMain.TabPages.Remove(tpSupervisor);
                    }

                    // Fills the Pharmacy tab with the store name, email, address, numbers,
                    // pharmacy ids, pharmacist and pharmacist agent names, and the specialty text,
                    // which goes into the Specialty Code box.
                    if (pharmacyData != null) {

                        this.txtPharmacyName.Text = pharmacyData.StoreName;
                        this.txtPharmacyEmail.Text = pharmacyData.EMailAddress;
                        this.PharmacyAddress.SetAddress(pharmacyData.Address);
                        this.PharmacyNumbers.SetNumbers(pharmacyData.ContactNumbers);
                        this.PharmacyIDs.SetIDs(pharmacyData.PharmacyIDs);
                        this.PharmacistName.SetName(pharmacyData.Pharmacist);
                        this.PharmacistAgentName.SetName(pharmacyData.PharmacistAgent);
                        this.txtSpecialtyCode.Text = pharmacyData.Specialty;
                    }
                    else {
                        this.ngtabMain.TabPages.Remove(tpPharmacy);
                    }

                    #region Display Dispensed medication
                    // The dispensed, prescribed and requested sections are parallel copies. They
                    // differ only in their source object and target controls, so a change to one
                    // normally belongs in all three. A null medication removes its own sub-tab
                    // from the nested Medication tab control.
                    if (medDispensedData != null) {
                        this.txtDispensedMedicationName.Text = medDispensedData.DrugDescription;
                        this.txtDispensedDaysSupply.Text = medDispensedData.DaysSupplied;
                        // The boolean substitution flag is shown as the text "Yes" or "No".
                        this.txtDispensedSubstitution.Text = (medDispensedData.SubstitutionAllowed ? "Yes" : "No");
                        this.txtDispensedSig.Text = medDispensedData.Directions;
                        this.txtDispensedNote.Text = medDispensedData.Note;
                        this.txtDispensedStrength.Text = medDispensedData.DrugCoded.Strength;
                        // GetDEADescription turns the schedule enum into display text; unscheduled
                        // and unknown values share one wording.
                        this.txtDispensedDEASchedule.Text = GetDEADescription(medDispensedData.DrugCoded.DEASchedule);

                        // The unit description comes from a database lookup by code.
                        RefillRequestDataAccess refillRequestDbHelper = new RefillRequestDataAccess();
                        // RxKit messages carry the unit in PotencyUnitCode, while other schemas
                        // use the quantity Qualifier, so which code is looked up depends on the
                        // detected schema. The raw PotencyUnitCode is also shown on its own in the
                        // Potency Code box below.
                        if (schemaType == enumMessageSchema.RxKit)
                        {
                            this.txtDispensedUnits.Text = refillRequestDbHelper.GetUnitDescriptionFromCode(medDispensedData.Quantity.PotencyUnitCode);
                        }
                        else
                        {
                            this.txtDispensedUnits.Text = refillRequestDbHelper.GetUnitDescriptionFromCode(medDispensedData.Quantity.Qualifier);
                        }

                        this.txtDispensedNDCID.Text = medDispensedData.DrugCoded.ProductCode;
                        // Diagnoses become one text line per code, and each line needs a database
                        // lookup for its description; see GetDiagnosisSummary.
                        this.txtDispensedDiagnoses.Text = GetDiagnosisSummary(medDispensedData.Diagnoses);

                        this.txtDispensedPotencyCode.Text = medDispensedData.Quantity.PotencyUnitCode;
                        this.txtDispensedDrugDBCode.Text = medDispensedData.DrugCoded.DrugDBCode;
                        this.txtDispensedDrugDBQualifier.Text = medDispensedData.DrugCoded.DrugDBCodeQualifier;

                        // A quantity qualifier of "PRN" replaces the number with "PRN". Any other
                        // qualifier shows Quantity.Value as text.
                        if (medDispensedData.Quantity.Qualifier == "PRN") {
                            this.txtDispensedMedicationQuantity.Text = "PRN";
                        }
                        else {
                            this.txtDispensedMedicationQuantity.Text = medDispensedData.Quantity.Value;
                        }

                        // Refills follow the same rule using the refill type string: "PRN" shows
                        // as "PRN", and anything else shows the refill quantity.
                        if (medDispensedData.Refills.RefillTypeXmlStr == "PRN") {
                            this.txtDispensedRefillQuantity.Text = "PRN";
                        }
                        else {
                            this.txtDispensedRefillQuantity.Text = medDispensedData.Refills.Quantity;
                        }

                        // Each call adds one line to the Dates box, and only when that date is
                        // set. The box therefore lists the present dates in this call order:
                        // written, last filled, effective, expiration, validated, delivered,
                        // period end, sold. That is not the enumDateFields order, and reordering
                        // these calls reorders the lines.
                        this.ShowDateDetails(this.txtDispensedDates, enumDateFields.WrittenDate, medDispensedData.WrittenDate);
                        this.ShowDateDetails(this.txtDispensedDates, enumDateFields.LastFillDate, medDispensedData.LastFillDate);
                        this.ShowDateDetails(this.txtDispensedDates, enumDateFields.EffectiveDate, medDispensedData.EffectiveDate);
                        this.ShowDateDetails(this.txtDispensedDates, enumDateFields.ExpirationDate, medDispensedData.ExpirationDate);
                        this.ShowDateDetails(this.txtDispensedDates, enumDateFields.DateValidated, medDispensedData.DateValidated);
                        this.ShowDateDetails(this.txtDispensedDates, enumDateFields.DeliveredOnDate, medDispensedData.DeliveredOnDate);
                        this.ShowDateDetails(this.txtDispensedDates, enumDateFields.PeriodEnd, medDispensedData.PeriodEnd);
                        this.ShowDateDetails(this.txtDispensedDates, enumDateFields.SoldDate, medDispensedData.SoldDate);

                        // Sets all twelve coverage check boxes from the status flags. Item
                        // positions have to stay aligned with the designer's item order.
                        this.SetDrugCovereageStatus(this.lstDispensedDrugCovereageStatus, medDispensedData.DrugCoverageStatusCode);
                    }
                    else {
                        // Removing the sub-tab keeps its controls out of the read-only pass, which
                        // only walks pages that are present.
                        this.ngtabMedications.TabPages.Remove(tpDispensed);
                    }
                    #endregion Diaplay Dispensed Medication

                    #region Display Prescribed medication
                    // Prescribed section. It follows the same steps as the dispensed section,
                    // writing to the prescribed controls and the Prescribed sub-tab.
                    if (medPrescribedData != null) {
                        this.txtPrescribedMedicationName.Text = medPrescribedData.DrugDescription;
                        this.txtPrescribedDaysSupply.Text = medPrescribedData.DaysSupplied;
                        this.txtPrescribedSubstitution.Text = (medPrescribedData.SubstitutionAllowed ? "Yes" : "No");
                        this.txtPrescribedSig.Text = medPrescribedData.Directions;
                        this.txtPrescribedNote.Text = medPrescribedData.Note;
                        this.txtPrescribedStrength.Text = medPrescribedData.DrugCoded.Strength;
                        this.txtPrescribedDEASchedule.Text = GetDEADescription(medPrescribedData.DrugCoded.DEASchedule);

                        RefillRequestDataAccess refillRequestDbHelper = new RefillRequestDataAccess();
                        // Same schema-dependent choice of unit code as in the dispensed section.
                        if (schemaType == enumMessageSchema.RxKit)
                        {
                            this.txtPrescribedUnits.Text = refillRequestDbHelper.GetUnitDescriptionFromCode(medPrescribedData.Quantity.PotencyUnitCode);
                        }
                        else
                        {
                            this.txtPrescribedUnits.Text = refillRequestDbHelper.GetUnitDescriptionFromCode(medPrescribedData.Quantity.Qualifier);
                        }

                        this.txtPrescribedNDCID.Text = medPrescribedData.DrugCoded.ProductCode;
                        this.txtPrescribedDiagnoses.Text = GetDiagnosisSummary(medPrescribedData.Diagnoses);

                        this.txtPrescribedPotencyCode.Text = medPrescribedData.Quantity.PotencyUnitCode;
                        this.txtPrescribedDrugDBCode.Text = medPrescribedData.DrugCoded.DrugDBCode;
                        this.txtPrescribedDrugDBQualifier.Text = medPrescribedData.DrugCoded.DrugDBCodeQualifier;

                        if (medPrescribedData.Quantity.Qualifier == "PRN") {
                            this.txtPrescribedMedicationQuantity.Text = "PRN";
                        }
                        else {
                            this.txtPrescribedMedicationQuantity.Text = medPrescribedData.Quantity.Value;
                        }

                        if (medPrescribedData.Refills.RefillTypeXmlStr == "PRN") {
                            this.txtPrescribedRefillQuantity.Text = "PRN";
                        }
                        else {
                            this.txtPrescribedRefillQuantity.Text = medPrescribedData.Refills.Quantity;
                        }

                        this.ShowDateDetails(this.txtPrescribedDates, enumDateFields.WrittenDate, medPrescribedData.WrittenDate);
                        this.ShowDateDetails(this.txtPrescribedDates, enumDateFields.LastFillDate, medPrescribedData.LastFillDate);
                        this.ShowDateDetails(this.txtPrescribedDates, enumDateFields.EffectiveDate, medPrescribedData.EffectiveDate);
                        this.ShowDateDetails(this.txtPrescribedDates, enumDateFields.ExpirationDate, medPrescribedData.ExpirationDate);
                        this.ShowDateDetails(this.txtPrescribedDates, enumDateFields.DateValidated, medPrescribedData.DateValidated);
                        this.ShowDateDetails(this.txtPrescribedDates, enumDateFields.DeliveredOnDate, medPrescribedData.DeliveredOnDate);
                        this.ShowDateDetails(this.txtPrescribedDates, enumDateFields.PeriodEnd, medPrescribedData.PeriodEnd);
                        this.ShowDateDetails(this.txtPrescribedDates, enumDateFields.SoldDate, medPrescribedData.SoldDate);

                        this.SetDrugCovereageStatus(this.lstPrescribedDrugCovereageStatus, medPrescribedData.DrugCoverageStatusCode);
                    }
                    else {
                        this.ngtabMedications.TabPages.Remove(tpPrescribed);
                    }
                    #endregion Display Prescribed Medication

                    #region Display Requested medication
                    // Requested section, with the same steps as the other two. It fills the
                    // Requested sub-tab, or removes it when there is no requested medication.
                    if (medRequestedData != null) {
                        this.txtRequestedMedicationName.Text = medRequestedData.DrugDescription;
                        this.txtRequestedDaysSupply.Text = medRequestedData.DaysSupplied;
                        this.txtRequestedSubstitution.Text = (medRequestedData.SubstitutionAllowed ? "Yes" : "No");
                        this.txtRequestedSig.Text = medRequestedData.Directions;
                        this.txtRequestedNote.Text = medRequestedData.Note;
                        this.txtRequestedStrength.Text = medRequestedData.DrugCoded.Strength;
                        this.txtRequestedDEASchedule.Text = GetDEADescription(medRequestedData.DrugCoded.DEASchedule);

                        RefillRequestDataAccess refillRequestDbHelper = new RefillRequestDataAccess();
                        if (schemaType == enumMessageSchema.RxKit)
                        {
                            this.txtRequestedUnits.Text = refillRequestDbHelper.GetUnitDescriptionFromCode(medRequestedData.Quantity.PotencyUnitCode);
                        }
                        else
                        {
                            this.txtRequestedUnits.Text = refillRequestDbHelper.GetUnitDescriptionFromCode(medRequestedData.Quantity.Qualifier);
                        }

                        this.txtRequestedNDCID.Text = medRequestedData.DrugCoded.ProductCode;
                        this.txtRequestedDiagnoses.Text = GetDiagnosisSummary(medRequestedData.Diagnoses);
                        
                        this.txtRequestedPotencyCode.Text = medRequestedData.Quantity.PotencyUnitCode;
                        this.txtRequestedDrugDBCode.Text = medRequestedData.DrugCoded.DrugDBCode;
                        this.txtRequestedDrugDBQualifier.Text = medRequestedData.DrugCoded.DrugDBCodeQualifier;

                        if (medRequestedData.Quantity.Qualifier == "PRN") {
                            this.txtRequestedMedicationQuantity.Text = "PRN";
                        }
                        else {
                            this.txtRequestedMedicationQuantity.Text = medRequestedData.Quantity.Value;
                        }

                        if (medRequestedData.Refills.RefillTypeXmlStr == "PRN") {
                            this.txtRequestedRefillQuantity.Text = "PRN";
                        }
                        else {
                            this.txtRequestedRefillQuantity.Text = medRequestedData.Refills.Quantity;
                        }

                        this.ShowDateDetails(this.txtRequestedDates, enumDateFields.WrittenDate, medRequestedData.WrittenDate);
                        this.ShowDateDetails(this.txtRequestedDates, enumDateFields.LastFillDate, medRequestedData.LastFillDate);
                        this.ShowDateDetails(this.txtRequestedDates, enumDateFields.EffectiveDate, medRequestedData.EffectiveDate);
                        this.ShowDateDetails(this.txtRequestedDates, enumDateFields.ExpirationDate, medRequestedData.ExpirationDate);
                        this.ShowDateDetails(this.txtRequestedDates, enumDateFields.DateValidated, medRequestedData.DateValidated);
                        this.ShowDateDetails(this.txtRequestedDates, enumDateFields.DeliveredOnDate, medRequestedData.DeliveredOnDate);
                        this.ShowDateDetails(this.txtRequestedDates, enumDateFields.PeriodEnd, medRequestedData.PeriodEnd);
                        this.ShowDateDetails(this.txtRequestedDates, enumDateFields.SoldDate, medRequestedData.SoldDate);

                        this.SetDrugCovereageStatus(this.lstRequestedDrugCovereageStatus, medRequestedData.DrugCoverageStatusCode);
                    }
                    else {
                        this.ngtabMedications.TabPages.Remove(tpRequested);
                    }
                    #endregion Display Requested Medication

                    // The outer Medication tab is removed only when all three medication parts are
                    // absent. If any part is present, its sub-tab stays and the sub-tabs of the
                    // absent parts were already removed above.
                    if (medDispensedData == null && medPrescribedData == null && medRequestedData == null) {
                        this.ngtabMain.TabPages.Remove(tpMedication);
                    }

                    #region Display benefits coordination
                    // Benefits data fills the Benefits Coordination group when it exists.
                    // Otherwise only that group is hidden, and the Misc tab stays for the header
                    // fields.
                    if (benefitsCdoData != null) {
                        // CardholderName is an object shown through its ToString, not a plain
                        // string field.
                        txtCardHolderName.Text = benefitsCdoData.CardholderName.ToString();
                        txtPBMMemberID.Text = benefitsCdoData.PBMMemberID;
                        txtPayerName.Text = benefitsCdoData.PayerName;
                        dtBCEffectiveDate.Value = benefitsCdoData.EffectiveDate;
                        dtBCExpirationDate.Value = benefitsCdoData.ExpirationDate;
                        txtCardHolderID.Text = benefitsCdoData.CardholderID;
                        txtGroupID.Text = benefitsCdoData.GroupID;
                        txtConsent.Text = benefitsCdoData.Consent;
                        // Payer ids go through the same ERxIDs control used for the patient,
                        // pharmacy and prescriber ids.
                        eidPayerIDs.SetIDs(benefitsCdoData.PayerIDs);

                        // Each benefits date shows either its picker or a "Not Supplied" label in
                        // the same spot, chosen by comparing with Utility.DefaultDate. Both
                        // visibilities are set in every branch, so the result never depends on
                        // designer defaults.
                        if (benefitsCdoData.EffectiveDate == Utility.DefaultDate()) {
                            lblBCEffectiveDate.Visible = true;
                            dtBCEffectiveDate.Visible = false; ;
                        }
                        else {
                            lblBCEffectiveDate.Visible = false;
                            dtBCEffectiveDate.Visible = true; ;
                        }

                        if (benefitsCdoData.ExpirationDate == Utility.DefaultDate()) {
                            lblBCExpirationDate.Visible = true;
                            dtBCExpirationDate.Visible = false;
                        }
                        else {
                            lblBCExpirationDate.Visible = false;
                            dtBCExpirationDate.Visible = true;
                        }
                    }
                    else {
                        fraBenefitsCoordination.Visible = false;
                    }

                    #endregion Display benefits coordination

                    #region Display refill response status
                    // Only refill responses reach here with an approval status. The group is made
                    // visible for them and hidden for every other type.
                    if (approvalStatus != null) {
                        // A false Approved flag is shown as "Denied"; there is no third state on
                        // screen.
                        this.txtRefillStatus.Text = approvalStatus.Approved ? "Approved" : "Denied";
                        // The deny reason and the response are shown through their ToString names.
                        // CleanUpString removes the first character and turns underscores into
                        // spaces for display.
                        this.txtRefillReason.Text = CleanUpString(approvalStatus.DenyReason.ToString());
                        this.txtResponse.Text = CleanUpString(approvalStatus.Response.ToString());
                        this.txtRefillNotes.Text = approvalStatus.Note;

                        this.fraRefillResponseDetails.Visible = true;
                    }
                    else {
                        this.fraRefillResponseDetails.Visible = false;
                    }
                    #endregion Display refill response status

                    #region Display prescriber enrollment information
                    // Enrollment messages and provider updates carry directory information. All
                    // other types hide every enrollment control on the Provider tab, captions
                    // included, so that tab shows only prescriber details.
                    if (directoryInfo != null) {
                        txtAccountID.Text = directoryInfo.AccountID;
                        txtPortalID.Text = directoryInfo.PortalID;
                        // The pickers receive the dates first; the visibility checks below then
                        // choose between each picker and its "Not Supplied" label.
                        dtpEnrollDate.Value = directoryInfo.ActiveStartTime;
                        dtpUnenrollDate.Value = directoryInfo.ActiveEndTime;
                        // SetServiceLevel turns the service level text into checked items in the
                        // eight-item service level list.
                        SetServiceLevel(directoryInfo.ServiceLevel);

                        if (directoryInfo.ActiveStartTime == Utility.DefaultDate()) {
                            this.lblEnrollDate.Visible = true;
                            this.dtpEnrollDate.Visible = false;
                        }
                        else {
                            this.lblEnrollDate.Visible = false;
                            this.dtpEnrollDate.Visible = true;
                        }

                        if (directoryInfo.ActiveEndTime == Utility.DefaultDate()) {
                            this.lblUnenrollDate.Visible = true;
                            this.dtpUnenrollDate.Visible = false;
                        }
                        else {
                            this.lblUnenrollDate.Visible = false;
                            this.dtpUnenrollDate.Visible = true;
                        }
                    }
                    else {
                        lblUnenrollDate.Visible = false;
                        dtpUnenrollDate.Visible = false;
                        lblEnrollDate.Visible = false;
                        dtpEnrollDate.Visible = false;
                        txtAccountID.Visible = false;
                        txtPortalID.Visible = false;
                        dtpEnrollDate.Visible = false;
                        dtpUnenrollDate.Visible = false;
                        label46.Visible = false;
                        label47.Visible = false;
                        label43.Visible = false;
                        label42.Visible = false;
                        label44.Visible = false;
                        lstProviderServiceLevel.Visible = false;
                    }
                    #endregion Display prescriber enrollment info
                }
            }
            catch (Exception exp) {
                // The context string names the failing method in the handler's report. Controls
                // filled before the failure keep their values.
                Utility.CatchHandler(exp, "LoadMessage()");
            }
        }

        /// <summary>
        /// Get diagnosis summary from list
        /// </summary>
        /// <param name="diagnoses">list of diagnoses</param>
        private string GetDiagnosisSummary(DiagnosisCollection diagnoses) {
            // Builds multi-line text with one line per diagnosis code: a line for each primary
            // code, and a second line when the secondary code has a value. Each line ends with
            // AppendLine's newline, so a non-empty result ends with a line break. A null
            // collection gives an empty string.
            StringBuilder summary = new StringBuilder();
            try {
                if (diagnoses != null) {
                    foreach (Diagnosis dx in diagnoses) {
                        summary.AppendLine(BuildDxInfoString(dx.ClinicalInformationQualifier, dx.Primary.Qualifier, dx.Primary.Value));
                        // The secondary line is added only when its value has at least one
                        // character; the primary line is always written.
                        if (dx.Secondary.Value.Length > 0) {
                            summary.AppendLine(BuildDxInfoString(dx.ClinicalInformationQualifier, dx.Secondary.Qualifier, dx.Secondary.Value));
                        }
                    }
                }
            }
            catch (Exception exp) {
                // On any failure the partial text is thrown away, so the box shows nothing instead
                // of a cut-off list. The error is still reported.
                Utility.CatchHandler(exp, "GetDiagnosisSummary()");
                summary.Clear();
            }
            return summary.ToString();
        }

        /// <summary>
        /// Build dx line
        /// </summary>
        /// <param name="clinicalInfoQualifier">clinical info qualifier</param>
        /// <param name="dxQualifier">dx qualifier</param>
        /// <param name="dxValue">dx value</param>
        private string BuildDxInfoString(Diagnosis.enumClinicalInformationQualifier clinicalInfoQualifier, string dxQualifier, string dxValue) {

            // Formats one diagnosis line from the source qualifier, the code qualifier and the
            // code, plus the description looked up for that code.
            string result = string.Empty;
            string dxDescription = string.Empty;

            // Each call runs its own database lookup of the code's description. When no record
            // matches, the description stays empty and the line ends after the code.
            DiagnosisDbHelper dxDbHelper = new DiagnosisDbHelper();
            IDiagnosisData dx = dxDbHelper.GetDiagnosisDetailByDxCodeId(dxValue);
            if (dx != null) {
                dxDescription = dx.Description;
            }

            string clinicalInfo = string.Empty;
            // Only the Prescriber and Pharmacy qualifiers have their own text; every other
            // qualifier value shows "None".
            switch (clinicalInfoQualifier) {
                case Diagnosis.enumClinicalInformationQualifier.Prescriber:
                    clinicalInfo = "Prescriber Supplied";
                    break;
                case Diagnosis.enumClinicalInformationQualifier.Pharmacy:
                    clinicalInfo = "Pharmacy Inferred";
                    break;
                default:
                    clinicalInfo = "None";
                    break;
            }
            
            // The layout is "[source, qualifier]  (code) description", with two spaces after the
            // bracket. Example: Pharmacy, dxQualifier "Q", dxValue "123" and no record found give
            // "[Pharmacy Inferred, Q]  (123) " with a trailing space.
            result = string.Format("[{0}, {1}]  ({2}) {3}", clinicalInfo, dxQualifier, dxValue, dxDescription);
            return result;
        }
        
        /// <summary>
        /// cleanup value
        /// </summary>
        /// <param name="Message">value</param>
        private string CleanUpString(string Message) {
            // Removes the first character and replaces every underscore with a space, so
            // "_Sample_Value" becomes "Sample Value". The input needs at least one character: an
            // empty string makes Substring throw, and a null input throws before that. Both cases
            // end in LoadMessage's catch.
            return Message.Substring(1).Replace('_', ' ');
        }

        /// <summary>
        /// Make all controls readonly
        /// </summary>
        private void MakeAllReadOnly() {
            // Walks the main tab control's pages that are still present after LoadMessage removed
            // the empty ones. Text boxes become read-only, so their text can still be selected and
            // copied. Date pickers have no read-only mode, so they are disabled instead.
            foreach (TabPage tp in this.ngtabMain.TabPages) {
                // Handles only the direct children of each page and, one level down, the children
                // of a group box. Controls inside the custom name, address, phone and id controls
                // are not visited here. List views are left to List_ItemChecked.
                foreach (Control ctrl in tp.Controls) {
                    if (ctrl is TextBox) {
                        ((TextBox)ctrl).ReadOnly = true;
                    }
                    else if (ctrl is DateTimePicker) {
                        ((DateTimePicker)ctrl).Enabled = false;
                    }
                    else if (ctrl is GroupBox) {
                        // This inner loop reaches the text boxes and pickers in the benefits and
                        // refill response group boxes on the Misc tab.
                        foreach (Control child in ctrl.Controls) {
                            if (child is TextBox) {
                                ((TextBox)child).ReadOnly = true;
                            }
                            else if (child is DateTimePicker) {
                                ((DateTimePicker)child).Enabled = false;
                            }
                        }

                    }
                }
            }

            // The Medication tab holds a nested tab control, whose pages the first loop never
            // reaches as tab pages, so its sub-tabs get the same treatment here.
            foreach (TabPage tp in this.ngtabMedications.TabPages) {
                foreach (Control ctrl in tp.Controls) {
                    if (ctrl is TextBox) {
                        ((TextBox)ctrl).ReadOnly = true;
                    }
                    else if (ctrl is DateTimePicker) {
                        ((DateTimePicker)ctrl).Enabled = false;
                    }
                    else if (ctrl is GroupBox) {
                        foreach (Control child in ctrl.Controls) {
                            if (child is TextBox) {
                                ((TextBox)child).ReadOnly = true;
                            }
                            else if (child is DateTimePicker) {
                                ((DateTimePicker)child).Enabled = false;
                            }
                        }

                    }
                }
            }

        }

        /// <summary>
        /// Service level
        /// </summary>
        /// <param name="ServiceLevel">service level</param>
        private void SetServiceLevel(string ServiceLevel) {

            // Parsing ends with level 0 for any input that is not an integer. A null input
            // converts to 0. An empty string, or other text that is not an integer, makes
            // Convert.ToInt32 throw into the catch; such text first shows a warning box. For an
            // integer string, the conversion and TryParse agree, so "3" gives level 3.
            int level = 0;
            try {
                if (string.IsNullOrEmpty(ServiceLevel)) {
                    level = 0;
                }
                else if (!int.TryParse(ServiceLevel, out level)) {
                    // The warning only informs the user; the conversion below still runs, and its
                    // exception is what leaves level at 0.
                    Utility.ShowMessageBox("Value must but a number.", "Invalid input", MessageBoxIcon.Warning);
                    level = 0;
                }

                // Runs on every path and replaces the values assigned above; a null string gives 0
                // here without throwing.
                level = Convert.ToInt32(ServiceLevel);
            }
            catch {
                // Any conversion failure, including overflow from a number too large for an int,
                // gives level 0, which leaves every service unchecked.
                level = 0;
            }

            //1,2,4,8,16,32,64,2048
            try {
                // The eight items follow the designer order: New Rx, Refill Request, Rx Change, Rx
                // Fill, Cancel Request, Medication History, Eligibility, EPCS.
                // Utility.VerifyServiceLevel reports whether that service is present in the level
                // value. All Tags are set before any Checked value, because each Checked
                // assignment raises ItemChecked, which resets the item from its Tag.
                this.lstProviderServiceLevel.Items[0].Tag = Utility.VerifyServiceLevel(enumServiceLevel.NewRx, level);
                this.lstProviderServiceLevel.Items[1].Tag = Utility.VerifyServiceLevel(enumServiceLevel.RefillRequest, level);
                this.lstProviderServiceLevel.Items[2].Tag = Utility.VerifyServiceLevel(enumServiceLevel.RxChange, level);
                this.lstProviderServiceLevel.Items[3].Tag = Utility.VerifyServiceLevel(enumServiceLevel.RxFill, level);
                this.lstProviderServiceLevel.Items[4].Tag = Utility.VerifyServiceLevel(enumServiceLevel.CancelRx, level);
                this.lstProviderServiceLevel.Items[5].Tag = Utility.VerifyServiceLevel(enumServiceLevel.MedicationHistory, level);
                this.lstProviderServiceLevel.Items[6].Tag = Utility.VerifyServiceLevel(enumServiceLevel.Eligibility, level);
                this.lstProviderServiceLevel.Items[7].Tag = Utility.VerifyServiceLevel(enumServiceLevel.EPCS, level);

                // Because the tags already hold these values, List_ItemChecked leaves each
                // assigned state in place.
                this.lstProviderServiceLevel.Items[0].Checked = Utility.VerifyServiceLevel(enumServiceLevel.NewRx, level);
                this.lstProviderServiceLevel.Items[1].Checked = Utility.VerifyServiceLevel(enumServiceLevel.RefillRequest, level);
                this.lstProviderServiceLevel.Items[2].Checked = Utility.VerifyServiceLevel(enumServiceLevel.RxChange, level);
                this.lstProviderServiceLevel.Items[3].Checked = Utility.VerifyServiceLevel(enumServiceLevel.RxFill, level);
                this.lstProviderServiceLevel.Items[4].Checked = Utility.VerifyServiceLevel(enumServiceLevel.CancelRx, level);
                this.lstProviderServiceLevel.Items[5].Checked = Utility.VerifyServiceLevel(enumServiceLevel.MedicationHistory, level);
                this.lstProviderServiceLevel.Items[6].Checked = Utility.VerifyServiceLevel(enumServiceLevel.Eligibility, level);
                this.lstProviderServiceLevel.Items[7].Checked = Utility.VerifyServiceLevel(enumServiceLevel.EPCS, level);
            }
            catch (Exception exp) {
                // A failing check, or a list with fewer than eight items, lands here, and the
                // items not yet set keep their previous state.
                Utility.CatchHandler(exp, "SetServiceLevel()");
            }
        }
        
        /// <summary>
        /// Coverage status
        /// </summary>
        /// <param name="ListControl">controls on list</param>
        /// <param name="DrugCoverageStatusCode">status flags</param>
        private void SetDrugCovereageStatus(ListView ListControl, DrugCoverageStatus DrugCoverageStatusCode) {
            // All Tags are set before any Checked value, for the same reason as in
            // SetServiceLevel: List_ItemChecked copies the Tag back into Checked on every change,
            // so a Tag set later would undo the check. The twelve indexes follow the designer's
            // item order in each of the three coverage lists.
            try {
                ListControl.Items[0].Tag = DrugCoverageStatusCode.DEAIFR;
                ListControl.Items[1].Tag = DrugCoverageStatusCode.ControlledSubstance;
                ListControl.Items[2].Tag = DrugCoverageStatusCode.CompoundDrug;
                ListControl.Items[3].Tag = DrugCoverageStatusCode.Supplies;
                ListControl.Items[4].Tag = DrugCoverageStatusCode.Preferred;
                ListControl.Items[5].Tag = DrugCoverageStatusCode.Approved;
                ListControl.Items[6].Tag = DrugCoverageStatusCode.PriorAuthorizationRequired;
                ListControl.Items[7].Tag = DrugCoverageStatusCode.NonFormulary;
                ListControl.Items[8].Tag = DrugCoverageStatusCode.NotReimbursed;
                ListControl.Items[9].Tag = DrugCoverageStatusCode.DifferentialCoPay;
                ListControl.Items[10].Tag = DrugCoverageStatusCode.Unknown;
                ListControl.Items[11].Tag = DrugCoverageStatusCode.StepTherapyRequired;

                // With the tags already matching, these assignments stay after List_ItemChecked
                // runs for each one.
                ListControl.Items[0].Checked = DrugCoverageStatusCode.DEAIFR;
                ListControl.Items[1].Checked = DrugCoverageStatusCode.ControlledSubstance;
                ListControl.Items[2].Checked = DrugCoverageStatusCode.CompoundDrug;
                ListControl.Items[3].Checked = DrugCoverageStatusCode.Supplies;
                ListControl.Items[4].Checked = DrugCoverageStatusCode.Preferred;
                ListControl.Items[5].Checked = DrugCoverageStatusCode.Approved;
                ListControl.Items[6].Checked = DrugCoverageStatusCode.PriorAuthorizationRequired;
                ListControl.Items[7].Checked = DrugCoverageStatusCode.NonFormulary;
                ListControl.Items[8].Checked = DrugCoverageStatusCode.NotReimbursed;
                ListControl.Items[9].Checked = DrugCoverageStatusCode.DifferentialCoPay;
                ListControl.Items[10].Checked = DrugCoverageStatusCode.Unknown;
                ListControl.Items[11].Checked = DrugCoverageStatusCode.StepTherapyRequired;
            }
            catch (Exception exp) {
                // A null status object, or a list with fewer than twelve items, lands here; the
                // items not yet updated keep their previous tags and checks.
                Utility.CatchHandler(exp, "SetDrugCovereageStatus()");
            }
        }
    
        /// <summary>
        /// Show date values
        /// </summary>
        /// <param name="DateField">date control</param>
        /// <param name="DateType">type of date</param>
        /// <param name="DateValue">date</param>
        private void ShowDateDetails(TextBox DateField, enumDateFields DateType, DateTime DateValue) {
            // Adds one "label date" line to a multi-line box, or nothing when the date equals
            // Utility.DefaultDate, which marks a date that was not supplied.
            string prefix = string.Empty;
            if (DateValue != Utility.DefaultDate()) {
                // Picks the label for the date kind; the label names the date in the shared box.
                switch (DateType) {
                    case enumDateFields.LastFillDate: { prefix = "Last Filled:"; break; }
                    case enumDateFields.WrittenDate: { prefix = "Written:"; break; }
                    case enumDateFields.EffectiveDate: { prefix = "Effective:"; break; }
                    case enumDateFields.ExpirationDate: { prefix = "Expiration:"; break; }
                    case enumDateFields.PeriodEnd: { prefix = "Period End:"; break; }
                    case enumDateFields.DeliveredOnDate: { prefix = "Delivered:"; break; }
                    case enumDateFields.DateValidated: { prefix = "Validated:"; break; }
                    case enumDateFields.SoldDate: { prefix = "Sold:"; break; }
                    // Any value outside the eight enum members adds nothing to the box.
                    default: { return; }
                }
                // A line break goes before every line except the first, so the box never starts or
                // ends with an empty line.
                if (DateField.TextLength > 0) {
                    DateField.AppendText("\r\n");
                }
                // The label is padded to 16 characters and followed by one space, so all dates
                // start in the same column. Example: "Written:" has 8 characters and gets 8 spaces
                // of padding, then the separating space, then the date in the current culture's
                // short date pattern, starting at the eighteenth character.
                DateField.AppendText(string.Format("{0} {1:d}", prefix.PadRight(16, ' '), DateValue));
            }
        }

        /// <summary>
        /// Get schedule
        /// </summary>
        /// <param name="DEASchedule">schedule flag</param>
        private string GetDEADescription(CodedDrug.enumDEASchedule DEASchedule) {
            // Maps the five named schedules to "Schedule I" through "Schedule V". Every other
            // value, including unscheduled and unset, gets the same combined text.
            switch (DEASchedule) {
                case CodedDrug.enumDEASchedule.I: { return "Schedule I"; }
                case CodedDrug.enumDEASchedule.II: { return "Schedule II"; }
                case CodedDrug.enumDEASchedule.III: { return "Schedule III"; }
                case CodedDrug.enumDEASchedule.IV: { return "Schedule IV"; }
                case CodedDrug.enumDEASchedule.V: { return "Schedule V"; }
                default: { return "Non-Scheduled or Not Specified"; }
            }
        }
        
        /// <summary>
        /// Validate the message is valid against its schema
        /// </summary>
        /// <param name="XMLString">message</param>
        private void ValidateXML(string XMLString) {
            // Runs XMLValidator on the raw message and writes the result to the status strip. The
            // label reads "Valid: True" or "Valid: False", with the validator's last error added
            // after " - " when there is one.
            try {
                XMLValidator validator = new XMLValidator(XMLString);
                bool valid = validator.ValidateXML();
                string verbose = string.Empty;
                // The error text is added to the label whenever it is non-empty, whatever the
                // valid flag says.
                if (string.IsNullOrEmpty(validator.LastError)) {
                    verbose = string.Format("Valid: {0}", valid);
                }
                else {
                    verbose = string.Format("Valid: {0} - {1}", valid, validator.LastError);
                }
                // The label shows as a link only for an invalid message, which signals that
                // clicking it shows the details.
                this.lblIsValid.IsLink = !valid;
                this.lblIsValid.Text = verbose;
                // The error text is kept in Tag for ShowValidationError; a null or empty error
                // leaves nothing to show later.
                this.lblIsValid.Tag = validator.LastError;
            }
            catch (Exception exp) {
                // If validation itself throws, the label keeps its previous text and LoadMessage
                // goes on to parse the message.
                Utility.CatchHandler(exp, "ValidateXML()");
            }
        }

        /// <summary>
        /// Show error
        /// </summary>
        private void ShowValidationError() {
            // Shows the stored validator error in an information box. When Tag is null or holds
            // empty text, for example when no message was loaded or validation reported no error,
            // a click does nothing.
            try {
                // Tag.ToString is called only after the null check, so a label that was never
                // validated cannot throw here.
                if (this.lblIsValid.Tag != null && !string.IsNullOrEmpty(this.lblIsValid.Tag.ToString())) {
                    Utility.ShowMessageBox(this.lblIsValid.Tag.ToString(), "Validation Error", MessageBoxIcon.Information);
                }
            }
            catch (Exception exp) {
                Utility.CatchHandler(exp, "ShowValidationError()");
            }
        }
        
        #endregion Methods
        #region Windows Form Designer generated code
        
        /// <summary>
        /// Clean-up
        /// </summary>
        protected override void Dispose( bool disposing ) {
            // Disposes of the designer's components container only on an explicit dispose.
            // base.Dispose then releases the form and its child controls.
            if( disposing ) {
                if(components != null) {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }


        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
            System.Windows.Forms.ListViewItem listViewItem1 = new System.Windows.Forms.ListViewItem("Digitally Signed");
            System.Windows.Forms.ListViewItem listViewItem2 = new System.Windows.Forms.ListViewItem("Controlled Substance");
            System.Windows.Forms.ListViewItem listViewItem3 = new System.Windows.Forms.ListViewItem("Compound Drug");
            System.Windows.Forms.ListViewItem listViewItem4 = new System.Windows.Forms.ListViewItem("Supplies");
            System.Windows.Forms.ListViewItem listViewItem5 = new System.Windows.Forms.ListViewItem("Preferred");
            System.Windows.Forms.ListViewItem listViewItem6 = new System.Windows.Forms.ListViewItem("Approved");
            System.Windows.Forms.ListViewItem listViewItem7 = new System.Windows.Forms.ListViewItem("Prior Authorization Required");
            System.Windows.Forms.ListViewItem listViewItem8 = new System.Windows.Forms.ListViewItem("Non Formulary");
            System.Windows.Forms.ListViewItem listViewItem9 = new System.Windows.Forms.ListViewItem("Bit Reimbursed");
            System.Windows.Forms.ListViewItem listViewItem10 = new System.Windows.Forms.ListViewItem("Differential Co-Pay");
            System.Windows.Forms.ListViewItem listViewItem11 = new System.Windows.Forms.ListViewItem("Unknown");
            System.Windows.Forms.ListViewItem listViewItem12 = new System.Windows.Forms.ListViewItem("Step Therapy Required");
            System.Windows.Forms.ListViewItem listViewItem13 = new System.Windows.Forms.ListViewItem("Digitally Signed");
            System.Windows.Forms.ListViewItem listViewItem14 = new System.Windows.Forms.ListViewItem("Controlled Substance");
            System.Windows.Forms.ListViewItem listViewItem15 = new System.Windows.Forms.ListViewItem("Compound Drug");
            System.Windows.Forms.ListViewItem listViewItem16 = new System.Windows.Forms.ListViewItem("Supplies");
            System.Windows.Forms.ListViewItem listViewItem17 = new System.Windows.Forms.ListViewItem("Preferred");
            System.Windows.Forms.ListViewItem listViewItem18 = new System.Windows.Forms.ListViewItem("Approved");
            System.Windows.Forms.ListViewItem listViewItem19 = new System.Windows.Forms.ListViewItem("Prior Authorization Required");
            System.Windows.Forms.ListViewItem listViewItem20 = new System.Windows.Forms.ListViewItem("Non Formulary");
            System.Windows.Forms.ListViewItem listViewItem21 = new System.Windows.Forms.ListViewItem("Bit Reimbursed");
            System.Windows.Forms.ListViewItem listViewItem22 = new System.Windows.Forms.ListViewItem("Differential Co-Pay");
            System.Windows.Forms.ListViewItem listViewItem23 = new System.Windows.Forms.ListViewItem("Unknown");
            System.Windows.Forms.ListViewItem listViewItem24 = new System.Windows.Forms.ListViewItem("Step Therapy Required");
            System.Windows.Forms.ListViewItem listViewItem25 = new System.Windows.Forms.ListViewItem("Digitally Signed");
            System.Windows.Forms.ListViewItem listViewItem26 = new System.Windows.Forms.ListViewItem("Controlled Substance");
            System.Windows.Forms.ListViewItem listViewItem27 = new System.Windows.Forms.ListViewItem("Compound Drug");
            System.Windows.Forms.ListViewItem listViewItem28 = new System.Windows.Forms.ListViewItem("Supplies");
            System.Windows.Forms.ListViewItem listViewItem29 = new System.Windows.Forms.ListViewItem("Preferred");
            System.Windows.Forms.ListViewItem listViewItem30 = new System.Windows.Forms.ListViewItem("Approved");
            System.Windows.Forms.ListViewItem listViewItem31 = new System.Windows.Forms.ListViewItem("Prior Authorization Required");
            System.Windows.Forms.ListViewItem listViewItem32 = new System.Windows.Forms.ListViewItem("Non Formulary");
            System.Windows.Forms.ListViewItem listViewItem33 = new System.Windows.Forms.ListViewItem("Bit Reimbursed");
            System.Windows.Forms.ListViewItem listViewItem34 = new System.Windows.Forms.ListViewItem("Differential Co-Pay");
            System.Windows.Forms.ListViewItem listViewItem35 = new System.Windows.Forms.ListViewItem("Unknown");
            System.Windows.Forms.ListViewItem listViewItem36 = new System.Windows.Forms.ListViewItem("Step Therapy Required");
            System.Windows.Forms.ListViewItem listViewItem37 = new System.Windows.Forms.ListViewItem("New Rx");
            System.Windows.Forms.ListViewItem listViewItem38 = new System.Windows.Forms.ListViewItem("Refill Request");
            System.Windows.Forms.ListViewItem listViewItem39 = new System.Windows.Forms.ListViewItem("Rx Change");
            System.Windows.Forms.ListViewItem listViewItem40 = new System.Windows.Forms.ListViewItem("Rx Fill");
            System.Windows.Forms.ListViewItem listViewItem41 = new System.Windows.Forms.ListViewItem("Cancel Request");
            System.Windows.Forms.ListViewItem listViewItem42 = new System.Windows.Forms.ListViewItem("Medication History");
            System.Windows.Forms.ListViewItem listViewItem43 = new System.Windows.Forms.ListViewItem("Eligibility");
            System.Windows.Forms.ListViewItem listViewItem44 = new System.Windows.Forms.ListViewItem("EPCS");
            this.ngtabMain = new GalraNo.Controls.NGTabControl();
            this.tpPatient = new System.Windows.Forms.TabPage();
            this.lblNoDOB = new System.Windows.Forms.Label();
            this.txtPatientEmail = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.lblGender = new System.Windows.Forms.Label();
            this.dtpDOB = new System.Windows.Forms.DateTimePicker();
            this.label3 = new System.Windows.Forms.Label();
            this.PatientIDs = new GalraNo.Erx.ERxIDs();
            this.PatientNumbers = new GalraNo.Erx.ERxPhoneNumbers();
            this.PatientAddress = new GalraNo.Erx.ERxAddress();
            this.PatientName = new GalraNo.Erx.ERxName();
            this.tpMedication = new System.Windows.Forms.TabPage();
            this.ngtabMedications = new GalraNo.Controls.NGTabControl();
            this.tpPrescribed = new System.Windows.Forms.TabPage();
            this.txtPrescribedDates = new System.Windows.Forms.TextBox();
            this.label120 = new System.Windows.Forms.Label();
            this.txtPrescribedDrugDBQualifier = new System.Windows.Forms.TextBox();
            this.label113 = new System.Windows.Forms.Label();
            this.txtPrescribedDrugDBCode = new System.Windows.Forms.TextBox();
            this.label111 = new System.Windows.Forms.Label();
            this.txtPrescribedPotencyCode = new System.Windows.Forms.TextBox();
            this.label108 = new System.Windows.Forms.Label();
            this.txtPrescribedDiagnoses = new System.Windows.Forms.TextBox();
            this.PrescribedDiagnosisLabel = new System.Windows.Forms.Label();
            this.lstPrescribedDrugCovereageStatus = new System.Windows.Forms.ListView();
            this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
            this.label99 = new System.Windows.Forms.Label();
            this.txtPrescribedSubstitution = new System.Windows.Forms.TextBox();
            this.txtPrescribedNote = new System.Windows.Forms.TextBox();
            this.label20 = new System.Windows.Forms.Label();
            this.txtPrescribedNDCID = new System.Windows.Forms.TextBox();
            this.txtPrescribedRefillQuantity = new System.Windows.Forms.TextBox();
            this.txtPrescribedSig = new System.Windows.Forms.TextBox();
            this.label26 = new System.Windows.Forms.Label();
            this.txtPrescribedUnits = new System.Windows.Forms.TextBox();
            this.label25 = new System.Windows.Forms.Label();
            this.txtPrescribedDEASchedule = new System.Windows.Forms.TextBox();
            this.label24 = new System.Windows.Forms.Label();
            this.txtPrescribedStrength = new System.Windows.Forms.TextBox();
            this.label23 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.label21 = new System.Windows.Forms.Label();
            this.label19 = new System.Windows.Forms.Label();
            this.txtPrescribedMedicationQuantity = new System.Windows.Forms.TextBox();
            this.txtPrescribedDaysSupply = new System.Windows.Forms.TextBox();
            this.label18 = new System.Windows.Forms.Label();
            this.label17 = new System.Windows.Forms.Label();
            this.txtPrescribedMedicationName = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.tpDispensed = new System.Windows.Forms.TabPage();
            this.txtDispensedDates = new System.Windows.Forms.TextBox();
            this.label15 = new System.Windows.Forms.Label();
            this.txtDispensedPotencyCode = new System.Windows.Forms.TextBox();
            this.label118 = new System.Windows.Forms.Label();
            this.txtDispensedDrugDBQualifier = new System.Windows.Forms.TextBox();
            this.label114 = new System.Windows.Forms.Label();
            this.txtDispensedDrugDBCode = new System.Windows.Forms.TextBox();
            this.label115 = new System.Windows.Forms.Label();
            this.txtDispensedDiagnoses = new System.Windows.Forms.TextBox();
            this.DispensedDiagnosisLabel = new System.Windows.Forms.Label();
            this.lstDispensedDrugCovereageStatus = new System.Windows.Forms.ListView();
            this.columnHeader3 = new System.Windows.Forms.ColumnHeader();
            this.label106 = new System.Windows.Forms.Label();
            this.txtDispensedSubstitution = new System.Windows.Forms.TextBox();
            this.txtDispensedNote = new System.Windows.Forms.TextBox();
            this.label45 = new System.Windows.Forms.Label();
            this.txtDispensedNDCID = new System.Windows.Forms.TextBox();
            this.txtDispensedRefillQuantity = new System.Windows.Forms.TextBox();
            this.txtDispensedSig = new System.Windows.Forms.TextBox();
            this.label48 = new System.Windows.Forms.Label();
            this.txtDispensedUnits = new System.Windows.Forms.TextBox();
            this.label49 = new System.Windows.Forms.Label();
            this.txtDispensedDEASchedule = new System.Windows.Forms.TextBox();
            this.label50 = new System.Windows.Forms.Label();
            this.txtDispensedStrength = new System.Windows.Forms.TextBox();
            this.label51 = new System.Windows.Forms.Label();
            this.label52 = new System.Windows.Forms.Label();
            this.label53 = new System.Windows.Forms.Label();
            this.label54 = new System.Windows.Forms.Label();
            this.txtDispensedMedicationQuantity = new System.Windows.Forms.TextBox();
            this.txtDispensedDaysSupply = new System.Windows.Forms.TextBox();
            this.label57 = new System.Windows.Forms.Label();
            this.label58 = new System.Windows.Forms.Label();
            this.txtDispensedMedicationName = new System.Windows.Forms.TextBox();
            this.label61 = new System.Windows.Forms.Label();
            this.tpRequested = new System.Windows.Forms.TabPage();
            this.txtRequestedDates = new System.Windows.Forms.TextBox();
            this.label16 = new System.Windows.Forms.Label();
            this.txtRequestedPotencyCode = new System.Windows.Forms.TextBox();
            this.label119 = new System.Windows.Forms.Label();
            this.txtRequestedDrugDBQualifier = new System.Windows.Forms.TextBox();
            this.label116 = new System.Windows.Forms.Label();
            this.txtRequestedDrugDBCode = new System.Windows.Forms.TextBox();
            this.label117 = new System.Windows.Forms.Label();
            this.txtRequestedDiagnoses = new System.Windows.Forms.TextBox();
            this.RequestedDiagnosisLabel = new System.Windows.Forms.Label();
            this.lstRequestedDrugCovereageStatus = new System.Windows.Forms.ListView();
            this.columnHeader4 = new System.Windows.Forms.ColumnHeader();
            this.label107 = new System.Windows.Forms.Label();
            this.txtRequestedSubstitution = new System.Windows.Forms.TextBox();
            this.txtRequestedNote = new System.Windows.Forms.TextBox();
            this.label91 = new System.Windows.Forms.Label();
            this.txtRequestedNDCID = new System.Windows.Forms.TextBox();
            this.txtRequestedRefillQuantity = new System.Windows.Forms.TextBox();
            this.txtRequestedSig = new System.Windows.Forms.TextBox();
            this.label92 = new System.Windows.Forms.Label();
            this.txtRequestedUnits = new System.Windows.Forms.TextBox();
            this.label93 = new System.Windows.Forms.Label();
            this.txtRequestedDEASchedule = new System.Windows.Forms.TextBox();
            this.label94 = new System.Windows.Forms.Label();
            this.txtRequestedStrength = new System.Windows.Forms.TextBox();
            this.label95 = new System.Windows.Forms.Label();
            this.label96 = new System.Windows.Forms.Label();
            this.label97 = new System.Windows.Forms.Label();
            this.label98 = new System.Windows.Forms.Label();
            this.txtRequestedMedicationQuantity = new System.Windows.Forms.TextBox();
            this.txtRequestedDaysSupply = new System.Windows.Forms.TextBox();
            this.label101 = new System.Windows.Forms.Label();
            this.label102 = new System.Windows.Forms.Label();
            this.txtRequestedMedicationName = new System.Windows.Forms.TextBox();
            this.label105 = new System.Windows.Forms.Label();
            this.tpPharmacy = new System.Windows.Forms.TabPage();
            this.txtSpecialtyCode = new System.Windows.Forms.TextBox();
            this.label56 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.txtPharmacyEmail = new System.Windows.Forms.TextBox();
            this.label6 = new System.Windows.Forms.Label();
            this.txtPharmacyName = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.PharmacistName = new GalraNo.Erx.ERxName();
            this.PharmacistAgentName = new GalraNo.Erx.ERxName();
            this.PharmacyIDs = new GalraNo.Erx.ERxIDs();
            this.PharmacyNumbers = new GalraNo.Erx.ERxPhoneNumbers();
            this.PharmacyAddress = new GalraNo.Erx.ERxAddress();
            this.tpProvider = new System.Windows.Forms.TabPage();
            this.lstProviderServiceLevel = new System.Windows.Forms.ListView();
            this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
            this.label44 = new System.Windows.Forms.Label();
            this.txtPortalID = new System.Windows.Forms.TextBox();
            this.txtAccountID = new System.Windows.Forms.TextBox();
            this.label42 = new System.Windows.Forms.Label();
            this.label43 = new System.Windows.Forms.Label();
            this.lblUnenrollDate = new System.Windows.Forms.Label();
            this.dtpUnenrollDate = new System.Windows.Forms.DateTimePicker();
            this.lblEnrollDate = new System.Windows.Forms.Label();
            this.dtpEnrollDate = new System.Windows.Forms.DateTimePicker();
            this.label46 = new System.Windows.Forms.Label();
            this.label47 = new System.Windows.Forms.Label();
            this.txtProviderSpecialty = new System.Windows.Forms.TextBox();
            this.label11 = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.txtProviderClinicName = new System.Windows.Forms.TextBox();
            this.label9 = new System.Windows.Forms.Label();
            this.ProviderAgentName = new GalraNo.Erx.ERxName();
            this.ProviderIDs = new GalraNo.Erx.ERxIDs();
            this.ProviderNumbers = new GalraNo.Erx.ERxPhoneNumbers();
            this.ProviderAddress = new GalraNo.Erx.ERxAddress();
            this.ProviderName = new GalraNo.Erx.ERxName();
            this.tpSupervisor = new System.Windows.Forms.TabPage();
            this.txtSupervisorSpecialty = new System.Windows.Forms.TextBox();
            this.label12 = new System.Windows.Forms.Label();
            this.label13 = new System.Windows.Forms.Label();
            this.txtSupervisorClinicName = new System.Windows.Forms.TextBox();
            this.label14 = new System.Windows.Forms.Label();
            this.SupervisorAgentName = new GalraNo.Erx.ERxName();
            this.SupervisorIDs = new GalraNo.Erx.ERxIDs();
            this.SupervisorNumbers = new GalraNo.Erx.ERxPhoneNumbers();
            this.SupervisorAddress = new GalraNo.Erx.ERxAddress();
            this.SupervisorName = new GalraNo.Erx.ERxName();
            this.tpMisc = new System.Windows.Forms.TabPage();
            this.txtSentTime = new System.Windows.Forms.TextBox();
            this.fraRefillResponseDetails = new System.Windows.Forms.GroupBox();
            this.txtResponse = new System.Windows.Forms.TextBox();
            this.txtRefillReason = new System.Windows.Forms.TextBox();
            this.label34 = new System.Windows.Forms.Label();
            this.txtRefillNotes = new System.Windows.Forms.TextBox();
            this.label35 = new System.Windows.Forms.Label();
            this.txtRefillStatus = new System.Windows.Forms.TextBox();
            this.label41 = new System.Windows.Forms.Label();
            this.fraBenefitsCoordination = new System.Windows.Forms.GroupBox();
            this.txtConsent = new System.Windows.Forms.TextBox();
            this.txtGroupID = new System.Windows.Forms.TextBox();
            this.txtCardHolderID = new System.Windows.Forms.TextBox();
            this.label40 = new System.Windows.Forms.Label();
            this.txtPayerName = new System.Windows.Forms.TextBox();
            this.label39 = new System.Windows.Forms.Label();
            this.label38 = new System.Windows.Forms.Label();
            this.label33 = new System.Windows.Forms.Label();
            this.lblBCExpirationDate = new System.Windows.Forms.Label();
            this.dtBCExpirationDate = new System.Windows.Forms.DateTimePicker();
            this.lblBCEffectiveDate = new System.Windows.Forms.Label();
            this.dtBCEffectiveDate = new System.Windows.Forms.DateTimePicker();
            this.label36 = new System.Windows.Forms.Label();
            this.label37 = new System.Windows.Forms.Label();
            this.txtPBMMemberID = new System.Windows.Forms.TextBox();
            this.label32 = new System.Windows.Forms.Label();
            this.txtCardHolderName = new System.Windows.Forms.TextBox();
            this.label31 = new System.Windows.Forms.Label();
            this.eidPayerIDs = new GalraNo.Erx.ERxIDs();
            this.label30 = new System.Windows.Forms.Label();
            this.txtMessageID = new System.Windows.Forms.TextBox();
            this.txtReferenceID = new System.Windows.Forms.TextBox();
            this.txtOrderID = new System.Windows.Forms.TextBox();
            this.label29 = new System.Windows.Forms.Label();
            this.label28 = new System.Windows.Forms.Label();
            this.label27 = new System.Windows.Forms.Label();
            this.cmdClose = new System.Windows.Forms.Button();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.textBox1 = new System.Windows.Forms.TextBox();
            this.textBox2 = new System.Windows.Forms.TextBox();
            this.dateTimePicker1 = new System.Windows.Forms.DateTimePicker();
            this.label55 = new System.Windows.Forms.Label();
            this.textBox3 = new System.Windows.Forms.TextBox();
            this.textBox4 = new System.Windows.Forms.TextBox();
            this.textBox5 = new System.Windows.Forms.TextBox();
            this.label62 = new System.Windows.Forms.Label();
            this.textBox6 = new System.Windows.Forms.TextBox();
            this.label63 = new System.Windows.Forms.Label();
            this.textBox7 = new System.Windows.Forms.TextBox();
            this.label64 = new System.Windows.Forms.Label();
            this.textBox8 = new System.Windows.Forms.TextBox();
            this.label65 = new System.Windows.Forms.Label();
            this.label66 = new System.Windows.Forms.Label();
            this.label67 = new System.Windows.Forms.Label();
            this.label68 = new System.Windows.Forms.Label();
            this.label69 = new System.Windows.Forms.Label();
            this.dateTimePicker2 = new System.Windows.Forms.DateTimePicker();
            this.label70 = new System.Windows.Forms.Label();
            this.textBox9 = new System.Windows.Forms.TextBox();
            this.textBox10 = new System.Windows.Forms.TextBox();
            this.label71 = new System.Windows.Forms.Label();
            this.label72 = new System.Windows.Forms.Label();
            this.label73 = new System.Windows.Forms.Label();
            this.label74 = new System.Windows.Forms.Label();
            this.textBox11 = new System.Windows.Forms.TextBox();
            this.label75 = new System.Windows.Forms.Label();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.textBox12 = new System.Windows.Forms.TextBox();
            this.textBox13 = new System.Windows.Forms.TextBox();
            this.dateTimePicker3 = new System.Windows.Forms.DateTimePicker();
            this.label76 = new System.Windows.Forms.Label();
            this.textBox14 = new System.Windows.Forms.TextBox();
            this.textBox15 = new System.Windows.Forms.TextBox();
            this.textBox16 = new System.Windows.Forms.TextBox();
            this.label77 = new System.Windows.Forms.Label();
            this.textBox17 = new System.Windows.Forms.TextBox();
            this.label78 = new System.Windows.Forms.Label();
            this.textBox18 = new System.Windows.Forms.TextBox();
            this.label79 = new System.Windows.Forms.Label();
            this.textBox19 = new System.Windows.Forms.TextBox();
            this.label80 = new System.Windows.Forms.Label();
            this.label81 = new System.Windows.Forms.Label();
            this.label82 = new System.Windows.Forms.Label();
            this.label83 = new System.Windows.Forms.Label();
            this.label84 = new System.Windows.Forms.Label();
            this.dateTimePicker4 = new System.Windows.Forms.DateTimePicker();
            this.label85 = new System.Windows.Forms.Label();
            this.textBox20 = new System.Windows.Forms.TextBox();
            this.textBox21 = new System.Windows.Forms.TextBox();
            this.label86 = new System.Windows.Forms.Label();
            this.label87 = new System.Windows.Forms.Label();
            this.label88 = new System.Windows.Forms.Label();
            this.label89 = new System.Windows.Forms.Label();
            this.textBox22 = new System.Windows.Forms.TextBox();
            this.label90 = new System.Windows.Forms.Label();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.lblIsValid = new System.Windows.Forms.ToolStripStatusLabel();
            this.txtRelatesToMessageID = new System.Windows.Forms.TextBox();
            this.label59 = new System.Windows.Forms.Label();
            this.ngtabMain.SuspendLayout();
            this.tpPatient.SuspendLayout();
            this.tpMedication.SuspendLayout();
            this.ngtabMedications.SuspendLayout();
            this.tpPrescribed.SuspendLayout();
            this.tpDispensed.SuspendLayout();
            this.tpRequested.SuspendLayout();
            this.tpPharmacy.SuspendLayout();
            this.tpProvider.SuspendLayout();
            this.tpSupervisor.SuspendLayout();
            this.tpMisc.SuspendLayout();
            this.fraRefillResponseDetails.SuspendLayout();
            this.fraBenefitsCoordination.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.tabPage2.SuspendLayout();
            this.statusStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // ngtabMain
            // 
            this.ngtabMain.AllowDrop = true;
            this.ngtabMain.AllowTabReorder = false;
            this.ngtabMain.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.ngtabMain.BackBeginColor = System.Drawing.Color.FromArgb(((System.Byte)(227)), ((System.Byte)(239)), ((System.Byte)(255)));
            this.ngtabMain.BackEndColor = System.Drawing.Color.FromArgb(((System.Byte)(123)), ((System.Byte)(164)), ((System.Byte)(224)));
            this.ngtabMain.Controls.Add(this.tpPatient);
            this.ngtabMain.Controls.Add(this.tpMedication);
            this.ngtabMain.Controls.Add(this.tpPharmacy);
            this.ngtabMain.Controls.Add(this.tpProvider);
            this.ngtabMain.Controls.Add(this.tpSupervisor);
            this.ngtabMain.Controls.Add(this.tpMisc);
            this.ngtabMain.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed;
            this.ngtabMain.Location = new System.Drawing.Point(12, 12);
            this.ngtabMain.Name = "ngtabMain";
            this.ngtabMain.NoCloseTabIndex = 0;
            this.ngtabMain.RenderCloseButton = false;
            this.ngtabMain.SelectedIndex = 0;
            this.ngtabMain.Size = new System.Drawing.Size(428, 527);
            this.ngtabMain.TabBeginColor = System.Drawing.Color.FromArgb(((System.Byte)(123)), ((System.Byte)(164)), ((System.Byte)(224)));
            this.ngtabMain.TabEndColor = System.Drawing.Color.White;
            this.ngtabMain.TabIndex = 1;
            this.ngtabMain.TabSelectedBeginColor = System.Drawing.Color.White;
            this.ngtabMain.TabSelectedEndColor = System.Drawing.Color.FromArgb(((System.Byte)(123)), ((System.Byte)(164)), ((System.Byte)(224)));
            this.ngtabMain.UseNewTab = false;
            // 
            // tpPatient
            // 
            this.tpPatient.Controls.Add(this.lblNoDOB);
            this.tpPatient.Controls.Add(this.txtPatientEmail);
            this.tpPatient.Controls.Add(this.label4);
            this.tpPatient.Controls.Add(this.label5);
            this.tpPatient.Controls.Add(this.lblGender);
            this.tpPatient.Controls.Add(this.dtpDOB);
            this.tpPatient.Controls.Add(this.label3);
            this.tpPatient.Controls.Add(this.PatientIDs);
            this.tpPatient.Controls.Add(this.PatientNumbers);
            this.tpPatient.Controls.Add(this.PatientAddress);
            this.tpPatient.Controls.Add(this.PatientName);
            this.tpPatient.Location = new System.Drawing.Point(4, 25);
            this.tpPatient.Name = "tpPatient";
            this.tpPatient.Padding = new System.Windows.Forms.Padding(3);
            this.tpPatient.Size = new System.Drawing.Size(420, 498);
            this.tpPatient.TabIndex = 0;
            this.tpPatient.Text = "Patient";
            this.tpPatient.UseVisualStyleBackColor = true;
            // 
            // lblNoDOB
            // 
            this.lblNoDOB.AutoSize = true;
            this.lblNoDOB.Location = new System.Drawing.Point(8, 280);
            this.lblNoDOB.Name = "lblNoDOB";
            this.lblNoDOB.Size = new System.Drawing.Size(68, 13);
            this.lblNoDOB.TabIndex = 7;
            this.lblNoDOB.Text = "Not Supplied";
            // 
            // txtPatientEmail
            // 
            this.txtPatientEmail.Location = new System.Drawing.Point(160, 277);
            this.txtPatientEmail.Name = "txtPatientEmail";
            this.txtPatientEmail.Size = new System.Drawing.Size(175, 20);
            this.txtPatientEmail.TabIndex = 9;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(157, 261);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(32, 13);
            this.label4.TabIndex = 6;
            this.label4.Text = "Email";
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(101, 260);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(45, 13);
            this.label5.TabIndex = 5;
            this.label5.Text = "Gender:";
            // 
            // lblGender
            // 
            this.lblGender.AutoSize = true;
            this.lblGender.Location = new System.Drawing.Point(101, 280);
            this.lblGender.Name = "lblGender";
            this.lblGender.Size = new System.Drawing.Size(53, 13);
            this.lblGender.TabIndex = 8;
            this.lblGender.Text = "Unknown";
            // 
            // dtpDOB
            // 
            this.dtpDOB.CustomFormat = "MM/dd/yyyy";
            this.dtpDOB.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpDOB.Location = new System.Drawing.Point(11, 276);
            this.dtpDOB.Name = "dtpDOB";
            this.dtpDOB.Size = new System.Drawing.Size(84, 20);
            this.dtpDOB.TabIndex = 7;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(8, 260);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(33, 13);
            this.label3.TabIndex = 4;
            this.label3.Text = "DOB:";
            // 
            // PatientIDs
            // 
            this.PatientIDs.Location = new System.Drawing.Point(132, 141);
            this.PatientIDs.Margin = new System.Windows.Forms.Padding(4);
            this.PatientIDs.Name = "PatientIDs";
            this.PatientIDs.Size = new System.Drawing.Size(203, 116);
            this.PatientIDs.TabIndex = 3;
            // 
            // PatientNumbers
            // 
            this.PatientNumbers.Location = new System.Drawing.Point(8, 141);
            this.PatientNumbers.Margin = new System.Windows.Forms.Padding(4);
            this.PatientNumbers.Name = "PatientNumbers";
            this.PatientNumbers.Size = new System.Drawing.Size(120, 116);
            this.PatientNumbers.TabIndex = 2;
            // 
            // PatientAddress
            // 
            this.PatientAddress.AddressLine1 = "";
            this.PatientAddress.AddressLine2 = "";
            this.PatientAddress.City = "";
            this.PatientAddress.Location = new System.Drawing.Point(11, 53);
            this.PatientAddress.Margin = new System.Windows.Forms.Padding(4);
            this.PatientAddress.Name = "PatientAddress";
            this.PatientAddress.Size = new System.Drawing.Size(324, 82);
            this.PatientAddress.State = "";
            this.PatientAddress.TabIndex = 1;
            this.PatientAddress.Zip = "";
            // 
            // PatientName
            // 
            this.PatientName.FirstName = "";
            this.PatientName.LastName = "";
            this.PatientName.Location = new System.Drawing.Point(11, 6);
            this.PatientName.Margin = new System.Windows.Forms.Padding(4);
            this.PatientName.MiddleName = "";
            this.PatientName.Name = "PatientName";
            this.PatientName.Size = new System.Drawing.Size(324, 41);
            this.PatientName.TabIndex = 0;
            // 
            // tpMedication
            // 
            this.tpMedication.Controls.Add(this.ngtabMedications);
            this.tpMedication.Location = new System.Drawing.Point(4, 25);
            this.tpMedication.Name = "tpMedication";
            this.tpMedication.Padding = new System.Windows.Forms.Padding(3);
            this.tpMedication.Size = new System.Drawing.Size(420, 498);
            this.tpMedication.TabIndex = 1;
            this.tpMedication.Text = "Medication";
            this.tpMedication.UseVisualStyleBackColor = true;
            // 
            // ngtabMedications
            // 
            this.ngtabMedications.AllowDrop = true;
            this.ngtabMedications.AllowTabReorder = false;
            this.ngtabMedications.Alignment = System.Windows.Forms.TabAlignment.Bottom;
            this.ngtabMedications.BackBeginColor = System.Drawing.Color.FromArgb(((System.Byte)(227)), ((System.Byte)(239)), ((System.Byte)(255)));
            this.ngtabMedications.BackEndColor = System.Drawing.Color.FromArgb(((System.Byte)(123)), ((System.Byte)(164)), ((System.Byte)(224)));
            this.ngtabMedications.Controls.Add(this.tpPrescribed);
            this.ngtabMedications.Controls.Add(this.tpDispensed);
            this.ngtabMedications.Controls.Add(this.tpRequested);
            this.ngtabMedications.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ngtabMedications.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed;
            this.ngtabMedications.Location = new System.Drawing.Point(3, 3);
            this.ngtabMedications.Name = "ngtabMedications";
            this.ngtabMedications.NoCloseTabIndex = 0;
            this.ngtabMedications.RenderCloseButton = false;
            this.ngtabMedications.SelectedIndex = 0;
            this.ngtabMedications.Size = new System.Drawing.Size(414, 492);
            this.ngtabMedications.TabBeginColor = System.Drawing.Color.FromArgb(((System.Byte)(123)), ((System.Byte)(164)), ((System.Byte)(224)));
            this.ngtabMedications.TabEndColor = System.Drawing.Color.White;
            this.ngtabMedications.TabIndex = 0;
            this.ngtabMedications.TabSelectedBeginColor = System.Drawing.Color.White;
            this.ngtabMedications.TabSelectedEndColor = System.Drawing.Color.FromArgb(((System.Byte)(123)), ((System.Byte)(164)), ((System.Byte)(224)));
            this.ngtabMedications.UseNewTab = false;
            // 
            // tpPrescribed
            // 
            this.tpPrescribed.Controls.Add(this.txtPrescribedDates);
            this.tpPrescribed.Controls.Add(this.label120);
            this.tpPrescribed.Controls.Add(this.txtPrescribedDrugDBQualifier);
            this.tpPrescribed.Controls.Add(this.label113);
            this.tpPrescribed.Controls.Add(this.txtPrescribedDrugDBCode);
            this.tpPrescribed.Controls.Add(this.label111);
            this.tpPrescribed.Controls.Add(this.txtPrescribedPotencyCode);
            this.tpPrescribed.Controls.Add(this.label108);
            this.tpPrescribed.Controls.Add(this.txtPrescribedDiagnoses);
            this.tpPrescribed.Controls.Add(this.PrescribedDiagnosisLabel);
            this.tpPrescribed.Controls.Add(this.lstPrescribedDrugCovereageStatus);
            this.tpPrescribed.Controls.Add(this.label99);
            this.tpPrescribed.Controls.Add(this.txtPrescribedSubstitution);
            this.tpPrescribed.Controls.Add(this.txtPrescribedNote);
            this.tpPrescribed.Controls.Add(this.label20);
            this.tpPrescribed.Controls.Add(this.txtPrescribedNDCID);
            this.tpPrescribed.Controls.Add(this.txtPrescribedRefillQuantity);
            this.tpPrescribed.Controls.Add(this.txtPrescribedSig);
            this.tpPrescribed.Controls.Add(this.label26);
            this.tpPrescribed.Controls.Add(this.txtPrescribedUnits);
            this.tpPrescribed.Controls.Add(this.label25);
            this.tpPrescribed.Controls.Add(this.txtPrescribedDEASchedule);
            this.tpPrescribed.Controls.Add(this.label24);
            this.tpPrescribed.Controls.Add(this.txtPrescribedStrength);
            this.tpPrescribed.Controls.Add(this.label23);
            this.tpPrescribed.Controls.Add(this.label22);
            this.tpPrescribed.Controls.Add(this.label21);
            this.tpPrescribed.Controls.Add(this.label19);
            this.tpPrescribed.Controls.Add(this.txtPrescribedMedicationQuantity);
            this.tpPrescribed.Controls.Add(this.txtPrescribedDaysSupply);
            this.tpPrescribed.Controls.Add(this.label18);
            this.tpPrescribed.Controls.Add(this.label17);
            this.tpPrescribed.Controls.Add(this.txtPrescribedMedicationName);
            this.tpPrescribed.Controls.Add(this.label2);
            this.tpPrescribed.Location = new System.Drawing.Point(4, 4);
            this.tpPrescribed.Name = "tpPrescribed";
            this.tpPrescribed.Padding = new System.Windows.Forms.Padding(3);
            this.tpPrescribed.Size = new System.Drawing.Size(406, 463);
            this.tpPrescribed.TabIndex = 0;
            this.tpPrescribed.Text = "Prescribed";
            this.tpPrescribed.UseVisualStyleBackColor = true;
            // 
            // txtPrescribedDates
            // 
            this.txtPrescribedDates.Location = new System.Drawing.Point(199, 359);
            this.txtPrescribedDates.Multiline = true;
            this.txtPrescribedDates.Name = "txtPrescribedDates";
            this.txtPrescribedDates.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtPrescribedDates.Size = new System.Drawing.Size(201, 86);
            this.txtPrescribedDates.TabIndex = 66;
            // 
            // label120
            // 
            this.label120.AutoSize = true;
            this.label120.Location = new System.Drawing.Point(197, 342);
            this.label120.Name = "label120";
            this.label120.Size = new System.Drawing.Size(35, 13);
            this.label120.TabIndex = 67;
            this.label120.Text = "Dates";
            // 
            // txtPrescribedDrugDBQualifier
            // 
            this.txtPrescribedDrugDBQualifier.Location = new System.Drawing.Point(236, 198);
            this.txtPrescribedDrugDBQualifier.Name = "txtPrescribedDrugDBQualifier";
            this.txtPrescribedDrugDBQualifier.Size = new System.Drawing.Size(107, 20);
            this.txtPrescribedDrugDBQualifier.TabIndex = 64;
            // 
            // label113
            // 
            this.label113.AutoSize = true;
            this.label113.Location = new System.Drawing.Point(237, 182);
            this.label113.Name = "label113";
            this.label113.Size = new System.Drawing.Size(89, 13);
            this.label113.TabIndex = 65;
            this.label113.Text = "Drug DB Qualifier";
            // 
            // txtPrescribedDrugDBCode
            // 
            this.txtPrescribedDrugDBCode.Location = new System.Drawing.Point(120, 198);
            this.txtPrescribedDrugDBCode.Name = "txtPrescribedDrugDBCode";
            this.txtPrescribedDrugDBCode.Size = new System.Drawing.Size(110, 20);
            this.txtPrescribedDrugDBCode.TabIndex = 62;
            // 
            // label111
            // 
            this.label111.AutoSize = true;
            this.label111.Location = new System.Drawing.Point(121, 182);
            this.label111.Name = "label111";
            this.label111.Size = new System.Drawing.Size(76, 13);
            this.label111.TabIndex = 63;
            this.label111.Text = "Drug DB Code";
            // 
            // txtPrescribedPotencyCode
            // 
            this.txtPrescribedPotencyCode.Location = new System.Drawing.Point(120, 158);
            this.txtPrescribedPotencyCode.Name = "txtPrescribedPotencyCode";
            this.txtPrescribedPotencyCode.Size = new System.Drawing.Size(75, 20);
            this.txtPrescribedPotencyCode.TabIndex = 60;
            // 
            // label108
            // 
            this.label108.AutoSize = true;
            this.label108.Location = new System.Drawing.Point(121, 142);
            this.label108.Name = "label108";
            this.label108.Size = new System.Drawing.Size(74, 13);
            this.label108.TabIndex = 61;
            this.label108.Text = "Potency Code";
            // 
            // txtPrescribedDiagnoses
            // 
            this.txtPrescribedDiagnoses.Location = new System.Drawing.Point(7, 297);
            this.txtPrescribedDiagnoses.Multiline = true;
            this.txtPrescribedDiagnoses.Name = "txtPrescribedDiagnoses";
            this.txtPrescribedDiagnoses.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtPrescribedDiagnoses.Size = new System.Drawing.Size(393, 40);
            this.txtPrescribedDiagnoses.TabIndex = 14;
            // 
            // PrescribedDiagnosisLabel
            // 
            this.PrescribedDiagnosisLabel.AutoSize = true;
            this.PrescribedDiagnosisLabel.Location = new System.Drawing.Point(5, 280);
            this.PrescribedDiagnosisLabel.Name = "PrescribedDiagnosisLabel";
            this.PrescribedDiagnosisLabel.Size = new System.Drawing.Size(57, 13);
            this.PrescribedDiagnosisLabel.TabIndex = 59;
            this.PrescribedDiagnosisLabel.Text = "Diagnoses";
            // 
            // lstPrescribedDrugCovereageStatus
            // 
            this.lstPrescribedDrugCovereageStatus.BackColor = System.Drawing.SystemColors.Control;
            this.lstPrescribedDrugCovereageStatus.CheckBoxes = true;
            this.lstPrescribedDrugCovereageStatus.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader2});
            this.lstPrescribedDrugCovereageStatus.FullRowSelect = true;
            this.lstPrescribedDrugCovereageStatus.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            listViewItem1.StateImageIndex = 0;
            listViewItem1.Tag = "false";
            listViewItem2.StateImageIndex = 0;
            listViewItem2.Tag = "false";
            listViewItem3.StateImageIndex = 0;
            listViewItem3.Tag = "false";
            listViewItem4.StateImageIndex = 0;
            listViewItem4.Tag = "false";
            listViewItem5.StateImageIndex = 0;
            listViewItem5.Tag = "false";
            listViewItem6.StateImageIndex = 0;
            listViewItem6.Tag = "false";
            listViewItem7.StateImageIndex = 0;
            listViewItem7.Tag = "false";
            listViewItem8.StateImageIndex = 0;
            listViewItem8.Tag = "false";
            listViewItem9.StateImageIndex = 0;
            listViewItem10.StateImageIndex = 0;
            listViewItem11.StateImageIndex = 0;
            listViewItem12.StateImageIndex = 0;
            this.lstPrescribedDrugCovereageStatus.Items.AddRange(new System.Windows.Forms.ListViewItem[] {
            listViewItem1,
            listViewItem2,
            listViewItem3,
            listViewItem4,
            listViewItem5,
            listViewItem6,
            listViewItem7,
            listViewItem8,
            listViewItem9,
            listViewItem10,
            listViewItem11,
            listViewItem12});
            this.lstPrescribedDrugCovereageStatus.Location = new System.Drawing.Point(10, 359);
            this.lstPrescribedDrugCovereageStatus.Name = "lstPrescribedDrugCovereageStatus";
            this.lstPrescribedDrugCovereageStatus.ShowGroups = false;
            this.lstPrescribedDrugCovereageStatus.Size = new System.Drawing.Size(183, 86);
            this.lstPrescribedDrugCovereageStatus.TabIndex = 15;
            this.lstPrescribedDrugCovereageStatus.UseCompatibleStateImageBehavior = false;
            this.lstPrescribedDrugCovereageStatus.View = System.Windows.Forms.View.Details;
            this.lstPrescribedDrugCovereageStatus.ItemChecked += new System.Windows.Forms.ItemCheckedEventHandler(this.List_ItemChecked);
            // 
            // columnHeader2
            // 
            this.columnHeader2.Text = "Sevice Level";
            this.columnHeader2.Width = 160;
            // 
            // label99
            // 
            this.label99.AutoSize = true;
            this.label99.Location = new System.Drawing.Point(5, 342);
            this.label99.Name = "label99";
            this.label99.Size = new System.Drawing.Size(118, 13);
            this.label99.TabIndex = 55;
            this.label99.Text = "Drug Covereage Status";
            // 
            // txtPrescribedSubstitution
            // 
            this.txtPrescribedSubstitution.Location = new System.Drawing.Point(344, 158);
            this.txtPrescribedSubstitution.Name = "txtPrescribedSubstitution";
            this.txtPrescribedSubstitution.Size = new System.Drawing.Size(56, 20);
            this.txtPrescribedSubstitution.TabIndex = 12;
            // 
            // txtPrescribedNote
            // 
            this.txtPrescribedNote.Location = new System.Drawing.Point(7, 237);
            this.txtPrescribedNote.Multiline = true;
            this.txtPrescribedNote.Name = "txtPrescribedNote";
            this.txtPrescribedNote.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtPrescribedNote.Size = new System.Drawing.Size(393, 40);
            this.txtPrescribedNote.TabIndex = 13;
            // 
            // label20
            // 
            this.label20.AutoSize = true;
            this.label20.Location = new System.Drawing.Point(341, 142);
            this.label20.Name = "label20";
            this.label20.Size = new System.Drawing.Size(62, 13);
            this.label20.TabIndex = 48;
            this.label20.Text = "Substitution";
            // 
            // txtPrescribedNDCID
            // 
            this.txtPrescribedNDCID.Location = new System.Drawing.Point(6, 198);
            this.txtPrescribedNDCID.Name = "txtPrescribedNDCID";
            this.txtPrescribedNDCID.Size = new System.Drawing.Size(108, 20);
            this.txtPrescribedNDCID.TabIndex = 8;
            // 
            // txtPrescribedRefillQuantity
            // 
            this.txtPrescribedRefillQuantity.Location = new System.Drawing.Point(270, 158);
            this.txtPrescribedRefillQuantity.Name = "txtPrescribedRefillQuantity";
            this.txtPrescribedRefillQuantity.Size = new System.Drawing.Size(68, 20);
            this.txtPrescribedRefillQuantity.TabIndex = 7;
            // 
            // txtPrescribedSig
            // 
            this.txtPrescribedSig.Location = new System.Drawing.Point(7, 58);
            this.txtPrescribedSig.Multiline = true;
            this.txtPrescribedSig.Name = "txtPrescribedSig";
            this.txtPrescribedSig.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtPrescribedSig.Size = new System.Drawing.Size(393, 40);
            this.txtPrescribedSig.TabIndex = 1;
            // 
            // label26
            // 
            this.label26.AutoSize = true;
            this.label26.Location = new System.Drawing.Point(7, 181);
            this.label26.Name = "label26";
            this.label26.Size = new System.Drawing.Size(30, 13);
            this.label26.TabIndex = 40;
            this.label26.Text = "NDC";
            // 
            // txtPrescribedUnits
            // 
            this.txtPrescribedUnits.Location = new System.Drawing.Point(101, 119);
            this.txtPrescribedUnits.Name = "txtPrescribedUnits";
            this.txtPrescribedUnits.Size = new System.Drawing.Size(120, 20);
            this.txtPrescribedUnits.TabIndex = 3;
            // 
            // label25
            // 
            this.label25.AutoSize = true;
            this.label25.Location = new System.Drawing.Point(98, 103);
            this.label25.Name = "label25";
            this.label25.Size = new System.Drawing.Size(31, 13);
            this.label25.TabIndex = 31;
            this.label25.Text = "Units";
            // 
            // txtPrescribedDEASchedule
            // 
            this.txtPrescribedDEASchedule.Location = new System.Drawing.Point(227, 119);
            this.txtPrescribedDEASchedule.Name = "txtPrescribedDEASchedule";
            this.txtPrescribedDEASchedule.Size = new System.Drawing.Size(173, 20);
            this.txtPrescribedDEASchedule.TabIndex = 4;
            // 
            // label24
            // 
            this.label24.AutoSize = true;
            this.label24.Location = new System.Drawing.Point(224, 103);
            this.label24.Name = "label24";
            this.label24.Size = new System.Drawing.Size(77, 13);
            this.label24.TabIndex = 32;
            this.label24.Text = "DEA Schedule";
            // 
            // txtPrescribedStrength
            // 
            this.txtPrescribedStrength.Location = new System.Drawing.Point(7, 119);
            this.txtPrescribedStrength.Name = "txtPrescribedStrength";
            this.txtPrescribedStrength.Size = new System.Drawing.Size(88, 20);
            this.txtPrescribedStrength.TabIndex = 2;
            // 
            // label23
            // 
            this.label23.AutoSize = true;
            this.label23.Location = new System.Drawing.Point(5, 103);
            this.label23.Name = "label23";
            this.label23.Size = new System.Drawing.Size(47, 13);
            this.label23.TabIndex = 30;
            this.label23.Text = "Strength";
            // 
            // label22
            // 
            this.label22.AutoSize = true;
            this.label22.Location = new System.Drawing.Point(5, 221);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(30, 13);
            this.label22.TabIndex = 52;
            this.label22.Text = "Note";
            // 
            // label21
            // 
            this.label21.AutoSize = true;
            this.label21.Location = new System.Drawing.Point(6, 42);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(22, 13);
            this.label21.TabIndex = 28;
            this.label21.Text = "Sig";
            // 
            // label19
            // 
            this.label19.AutoSize = true;
            this.label19.Location = new System.Drawing.Point(267, 142);
            this.label19.Name = "label19";
            this.label19.Size = new System.Drawing.Size(35, 13);
            this.label19.TabIndex = 38;
            this.label19.Text = "Refills";
            // 
            // txtPrescribedMedicationQuantity
            // 
            this.txtPrescribedMedicationQuantity.Location = new System.Drawing.Point(7, 158);
            this.txtPrescribedMedicationQuantity.Name = "txtPrescribedMedicationQuantity";
            this.txtPrescribedMedicationQuantity.Size = new System.Drawing.Size(107, 20);
            this.txtPrescribedMedicationQuantity.TabIndex = 5;
            // 
            // txtPrescribedDaysSupply
            // 
            this.txtPrescribedDaysSupply.Location = new System.Drawing.Point(201, 159);
            this.txtPrescribedDaysSupply.Name = "txtPrescribedDaysSupply";
            this.txtPrescribedDaysSupply.Size = new System.Drawing.Size(63, 20);
            this.txtPrescribedDaysSupply.TabIndex = 6;
            // 
            // label18
            // 
            this.label18.AutoSize = true;
            this.label18.Location = new System.Drawing.Point(5, 142);
            this.label18.Name = "label18";
            this.label18.Size = new System.Drawing.Size(46, 13);
            this.label18.TabIndex = 36;
            this.label18.Text = "Quantity";
            // 
            // label17
            // 
            this.label17.AutoSize = true;
            this.label17.Location = new System.Drawing.Point(198, 143);
            this.label17.Name = "label17";
            this.label17.Size = new System.Drawing.Size(66, 13);
            this.label17.TabIndex = 37;
            this.label17.Text = "Days Supply";
            // 
            // txtPrescribedMedicationName
            // 
            this.txtPrescribedMedicationName.Location = new System.Drawing.Point(7, 19);
            this.txtPrescribedMedicationName.Name = "txtPrescribedMedicationName";
            this.txtPrescribedMedicationName.Size = new System.Drawing.Size(393, 20);
            this.txtPrescribedMedicationName.TabIndex = 0;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(6, 3);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(59, 13);
            this.label2.TabIndex = 26;
            this.label2.Text = "Medication";
            // 
            // tpDispensed
            // 
            this.tpDispensed.Controls.Add(this.txtDispensedDates);
            this.tpDispensed.Controls.Add(this.label15);
            this.tpDispensed.Controls.Add(this.txtDispensedPotencyCode);
            this.tpDispensed.Controls.Add(this.label118);
            this.tpDispensed.Controls.Add(this.txtDispensedDrugDBQualifier);
            this.tpDispensed.Controls.Add(this.label114);
            this.tpDispensed.Controls.Add(this.txtDispensedDrugDBCode);
            this.tpDispensed.Controls.Add(this.label115);
            this.tpDispensed.Controls.Add(this.txtDispensedDiagnoses);
            this.tpDispensed.Controls.Add(this.DispensedDiagnosisLabel);
            this.tpDispensed.Controls.Add(this.lstDispensedDrugCovereageStatus);
            this.tpDispensed.Controls.Add(this.label106);
            this.tpDispensed.Controls.Add(this.txtDispensedSubstitution);
            this.tpDispensed.Controls.Add(this.txtDispensedNote);
            this.tpDispensed.Controls.Add(this.label45);
            this.tpDispensed.Controls.Add(this.txtDispensedNDCID);
            this.tpDispensed.Controls.Add(this.txtDispensedRefillQuantity);
            this.tpDispensed.Controls.Add(this.txtDispensedSig);
            this.tpDispensed.Controls.Add(this.label48);
            this.tpDispensed.Controls.Add(this.txtDispensedUnits);
            this.tpDispensed.Controls.Add(this.label49);
            this.tpDispensed.Controls.Add(this.txtDispensedDEASchedule);
            this.tpDispensed.Controls.Add(this.label50);
            this.tpDispensed.Controls.Add(this.txtDispensedStrength);
            this.tpDispensed.Controls.Add(this.label51);
            this.tpDispensed.Controls.Add(this.label52);
            this.tpDispensed.Controls.Add(this.label53);
            this.tpDispensed.Controls.Add(this.label54);
            this.tpDispensed.Controls.Add(this.txtDispensedMedicationQuantity);
            this.tpDispensed.Controls.Add(this.txtDispensedDaysSupply);
            this.tpDispensed.Controls.Add(this.label57);
            this.tpDispensed.Controls.Add(this.label58);
            this.tpDispensed.Controls.Add(this.txtDispensedMedicationName);
            this.tpDispensed.Controls.Add(this.label61);
            this.tpDispensed.Location = new System.Drawing.Point(4, 4);
            this.tpDispensed.Name = "tpDispensed";
            this.tpDispensed.Padding = new System.Windows.Forms.Padding(3);
            this.tpDispensed.Size = new System.Drawing.Size(406, 463);
            this.tpDispensed.TabIndex = 1;
            this.tpDispensed.Text = "Dispensed";
            this.tpDispensed.UseVisualStyleBackColor = true;
            // 
            // txtDispensedDates
            // 
            this.txtDispensedDates.Location = new System.Drawing.Point(199, 359);
            this.txtDispensedDates.Multiline = true;
            this.txtDispensedDates.Name = "txtDispensedDates";
            this.txtDispensedDates.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtDispensedDates.Size = new System.Drawing.Size(201, 86);
            this.txtDispensedDates.TabIndex = 72;
            // 
            // label15
            // 
            this.label15.AutoSize = true;
            this.label15.Location = new System.Drawing.Point(197, 342);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(35, 13);
            this.label15.TabIndex = 73;
            this.label15.Text = "Dates";
            // 
            // txtDispensedPotencyCode
            // 
            this.txtDispensedPotencyCode.Location = new System.Drawing.Point(120, 158);
            this.txtDispensedPotencyCode.Name = "txtDispensedPotencyCode";
            this.txtDispensedPotencyCode.Size = new System.Drawing.Size(75, 20);
            this.txtDispensedPotencyCode.TabIndex = 70;
            // 
            // label118
            // 
            this.label118.AutoSize = true;
            this.label118.Location = new System.Drawing.Point(121, 142);
            this.label118.Name = "label118";
            this.label118.Size = new System.Drawing.Size(74, 13);
            this.label118.TabIndex = 71;
            this.label118.Text = "Potency Code";
            // 
            // txtDispensedDrugDBQualifier
            // 
            this.txtDispensedDrugDBQualifier.Location = new System.Drawing.Point(236, 198);
            this.txtDispensedDrugDBQualifier.Name = "txtDispensedDrugDBQualifier";
            this.txtDispensedDrugDBQualifier.Size = new System.Drawing.Size(107, 20);
            this.txtDispensedDrugDBQualifier.TabIndex = 68;
            // 
            // label114
            // 
            this.label114.AutoSize = true;
            this.label114.Location = new System.Drawing.Point(237, 182);
            this.label114.Name = "label114";
            this.label114.Size = new System.Drawing.Size(89, 13);
            this.label114.TabIndex = 69;
            this.label114.Text = "Drug DB Qualifier";
            // 
            // txtDispensedDrugDBCode
            // 
            this.txtDispensedDrugDBCode.Location = new System.Drawing.Point(120, 198);
            this.txtDispensedDrugDBCode.Name = "txtDispensedDrugDBCode";
            this.txtDispensedDrugDBCode.Size = new System.Drawing.Size(110, 20);
            this.txtDispensedDrugDBCode.TabIndex = 66;
            // 
            // label115
            // 
            this.label115.AutoSize = true;
            this.label115.Location = new System.Drawing.Point(121, 182);
            this.label115.Name = "label115";
            this.label115.Size = new System.Drawing.Size(76, 13);
            this.label115.TabIndex = 67;
            this.label115.Text = "Drug DB Code";
            // 
            // txtDispensedDiagnoses
            // 
            this.txtDispensedDiagnoses.Location = new System.Drawing.Point(7, 297);
            this.txtDispensedDiagnoses.Multiline = true;
            this.txtDispensedDiagnoses.Name = "txtDispensedDiagnoses";
            this.txtDispensedDiagnoses.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtDispensedDiagnoses.Size = new System.Drawing.Size(393, 40);
            this.txtDispensedDiagnoses.TabIndex = 14;
            // 
            // DispensedDiagnosisLabel
            // 
            this.DispensedDiagnosisLabel.AutoSize = true;
            this.DispensedDiagnosisLabel.Location = new System.Drawing.Point(5, 280);
            this.DispensedDiagnosisLabel.Name = "DispensedDiagnosisLabel";
            this.DispensedDiagnosisLabel.Size = new System.Drawing.Size(57, 13);
            this.DispensedDiagnosisLabel.TabIndex = 62;
            this.DispensedDiagnosisLabel.Text = "Diagnoses";
            // 
            // lstDispensedDrugCovereageStatus
            // 
            this.lstDispensedDrugCovereageStatus.BackColor = System.Drawing.SystemColors.Control;
            this.lstDispensedDrugCovereageStatus.CheckBoxes = true;
            this.lstDispensedDrugCovereageStatus.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader3});
            this.lstDispensedDrugCovereageStatus.FullRowSelect = true;
            this.lstDispensedDrugCovereageStatus.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            listViewItem13.StateImageIndex = 0;
            listViewItem13.Tag = "false";
            listViewItem14.StateImageIndex = 0;
            listViewItem14.Tag = "false";
            listViewItem15.StateImageIndex = 0;
            listViewItem15.Tag = "false";
            listViewItem16.StateImageIndex = 0;
            listViewItem16.Tag = "false";
            listViewItem17.StateImageIndex = 0;
            listViewItem17.Tag = "false";
            listViewItem18.StateImageIndex = 0;
            listViewItem18.Tag = "false";
            listViewItem19.StateImageIndex = 0;
            listViewItem19.Tag = "false";
            listViewItem20.StateImageIndex = 0;
            listViewItem20.Tag = "false";
            listViewItem21.StateImageIndex = 0;
            listViewItem22.StateImageIndex = 0;
            listViewItem23.StateImageIndex = 0;
            listViewItem24.StateImageIndex = 0;
            this.lstDispensedDrugCovereageStatus.Items.AddRange(new System.Windows.Forms.ListViewItem[] {
            listViewItem13,
            listViewItem14,
            listViewItem15,
            listViewItem16,
            listViewItem17,
            listViewItem18,
            listViewItem19,
            listViewItem20,
            listViewItem21,
            listViewItem22,
            listViewItem23,
            listViewItem24});
            this.lstDispensedDrugCovereageStatus.Location = new System.Drawing.Point(10, 359);
            this.lstDispensedDrugCovereageStatus.Name = "lstDispensedDrugCovereageStatus";
            this.lstDispensedDrugCovereageStatus.ShowGroups = false;
            this.lstDispensedDrugCovereageStatus.Size = new System.Drawing.Size(183, 86);
            this.lstDispensedDrugCovereageStatus.TabIndex = 15;
            this.lstDispensedDrugCovereageStatus.UseCompatibleStateImageBehavior = false;
            this.lstDispensedDrugCovereageStatus.View = System.Windows.Forms.View.Details;
            this.lstDispensedDrugCovereageStatus.ItemChecked += new System.Windows.Forms.ItemCheckedEventHandler(this.List_ItemChecked);
            // 
            // columnHeader3
            // 
            this.columnHeader3.Text = "Sevice Level";
            this.columnHeader3.Width = 160;
            // 
            // label106
            // 
            this.label106.AutoSize = true;
            this.label106.Location = new System.Drawing.Point(5, 342);
            this.label106.Name = "label106";
            this.label106.Size = new System.Drawing.Size(118, 13);
            this.label106.TabIndex = 57;
            this.label106.Text = "Drug Covereage Status";
            // 
            // txtDispensedSubstitution
            // 
            this.txtDispensedSubstitution.Location = new System.Drawing.Point(344, 158);
            this.txtDispensedSubstitution.Name = "txtDispensedSubstitution";
            this.txtDispensedSubstitution.Size = new System.Drawing.Size(56, 20);
            this.txtDispensedSubstitution.TabIndex = 12;
            // 
            // txtDispensedNote
            // 
            this.txtDispensedNote.Location = new System.Drawing.Point(7, 237);
            this.txtDispensedNote.Multiline = true;
            this.txtDispensedNote.Name = "txtDispensedNote";
            this.txtDispensedNote.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtDispensedNote.Size = new System.Drawing.Size(393, 40);
            this.txtDispensedNote.TabIndex = 13;
            // 
            // label45
            // 
            this.label45.AutoSize = true;
            this.label45.Location = new System.Drawing.Point(341, 142);
            this.label45.Name = "label45";
            this.label45.Size = new System.Drawing.Size(62, 13);
            this.label45.TabIndex = 48;
            this.label45.Text = "Substitution";
            // 
            // txtDispensedNDCID
            // 
            this.txtDispensedNDCID.Location = new System.Drawing.Point(6, 198);
            this.txtDispensedNDCID.Name = "txtDispensedNDCID";
            this.txtDispensedNDCID.Size = new System.Drawing.Size(108, 20);
            this.txtDispensedNDCID.TabIndex = 8;
            // 
            // txtDispensedRefillQuantity
            // 
            this.txtDispensedRefillQuantity.Location = new System.Drawing.Point(270, 158);
            this.txtDispensedRefillQuantity.Name = "txtDispensedRefillQuantity";
            this.txtDispensedRefillQuantity.Size = new System.Drawing.Size(68, 20);
            this.txtDispensedRefillQuantity.TabIndex = 7;
            // 
            // txtDispensedSig
            // 
            this.txtDispensedSig.Location = new System.Drawing.Point(7, 58);
            this.txtDispensedSig.Multiline = true;
            this.txtDispensedSig.Name = "txtDispensedSig";
            this.txtDispensedSig.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtDispensedSig.Size = new System.Drawing.Size(393, 40);
            this.txtDispensedSig.TabIndex = 1;
            // 
            // label48
            // 
            this.label48.AutoSize = true;
            this.label48.Location = new System.Drawing.Point(7, 181);
            this.label48.Name = "label48";
            this.label48.Size = new System.Drawing.Size(30, 13);
            this.label48.TabIndex = 40;
            this.label48.Text = "NDC";
            // 
            // txtDispensedUnits
            // 
            this.txtDispensedUnits.Location = new System.Drawing.Point(101, 119);
            this.txtDispensedUnits.Name = "txtDispensedUnits";
            this.txtDispensedUnits.Size = new System.Drawing.Size(120, 20);
            this.txtDispensedUnits.TabIndex = 3;
            // 
            // label49
            // 
            this.label49.AutoSize = true;
            this.label49.Location = new System.Drawing.Point(98, 103);
            this.label49.Name = "label49";
            this.label49.Size = new System.Drawing.Size(31, 13);
            this.label49.TabIndex = 31;
            this.label49.Text = "Units";
            // 
            // txtDispensedDEASchedule
            // 
            this.txtDispensedDEASchedule.Location = new System.Drawing.Point(227, 119);
            this.txtDispensedDEASchedule.Name = "txtDispensedDEASchedule";
            this.txtDispensedDEASchedule.Size = new System.Drawing.Size(173, 20);
            this.txtDispensedDEASchedule.TabIndex = 4;
            // 
            // label50
            // 
            this.label50.AutoSize = true;
            this.label50.Location = new System.Drawing.Point(224, 103);
            this.label50.Name = "label50";
            this.label50.Size = new System.Drawing.Size(77, 13);
            this.label50.TabIndex = 32;
            this.label50.Text = "DEA Schedule";
            // 
            // txtDispensedStrength
            // 
            this.txtDispensedStrength.Location = new System.Drawing.Point(7, 119);
            this.txtDispensedStrength.Name = "txtDispensedStrength";
            this.txtDispensedStrength.Size = new System.Drawing.Size(88, 20);
            this.txtDispensedStrength.TabIndex = 2;
            // 
            // label51
            // 
            this.label51.AutoSize = true;
            this.label51.Location = new System.Drawing.Point(5, 103);
            this.label51.Name = "label51";
            this.label51.Size = new System.Drawing.Size(47, 13);
            this.label51.TabIndex = 30;
            this.label51.Text = "Strength";
            // 
            // label52
            // 
            this.label52.AutoSize = true;
            this.label52.Location = new System.Drawing.Point(5, 221);
            this.label52.Name = "label52";
            this.label52.Size = new System.Drawing.Size(30, 13);
            this.label52.TabIndex = 52;
            this.label52.Text = "Note";
            // 
            // label53
            // 
            this.label53.AutoSize = true;
            this.label53.Location = new System.Drawing.Point(6, 42);
            this.label53.Name = "label53";
            this.label53.Size = new System.Drawing.Size(22, 13);
            this.label53.TabIndex = 28;
            this.label53.Text = "Sig";
            // 
            // label54
            // 
            this.label54.AutoSize = true;
            this.label54.Location = new System.Drawing.Point(267, 142);
            this.label54.Name = "label54";
            this.label54.Size = new System.Drawing.Size(35, 13);
            this.label54.TabIndex = 38;
            this.label54.Text = "Refills";
            // 
            // txtDispensedMedicationQuantity
            // 
            this.txtDispensedMedicationQuantity.Location = new System.Drawing.Point(7, 158);
            this.txtDispensedMedicationQuantity.Name = "txtDispensedMedicationQuantity";
            this.txtDispensedMedicationQuantity.Size = new System.Drawing.Size(107, 20);
            this.txtDispensedMedicationQuantity.TabIndex = 5;
            // 
            // txtDispensedDaysSupply
            // 
            this.txtDispensedDaysSupply.Location = new System.Drawing.Point(201, 159);
            this.txtDispensedDaysSupply.Name = "txtDispensedDaysSupply";
            this.txtDispensedDaysSupply.Size = new System.Drawing.Size(63, 20);
            this.txtDispensedDaysSupply.TabIndex = 6;
            // 
            // label57
            // 
            this.label57.AutoSize = true;
            this.label57.Location = new System.Drawing.Point(5, 142);
            this.label57.Name = "label57";
            this.label57.Size = new System.Drawing.Size(46, 13);
            this.label57.TabIndex = 36;
            this.label57.Text = "Quantity";
            // 
            // label58
            // 
            this.label58.AutoSize = true;
            this.label58.Location = new System.Drawing.Point(198, 143);
            this.label58.Name = "label58";
            this.label58.Size = new System.Drawing.Size(66, 13);
            this.label58.TabIndex = 37;
            this.label58.Text = "Days Supply";
            // 
            // txtDispensedMedicationName
            // 
            this.txtDispensedMedicationName.Location = new System.Drawing.Point(7, 19);
            this.txtDispensedMedicationName.Name = "txtDispensedMedicationName";
            this.txtDispensedMedicationName.Size = new System.Drawing.Size(393, 20);
            this.txtDispensedMedicationName.TabIndex = 0;
            // 
            // label61
            // 
            this.label61.AutoSize = true;
            this.label61.Location = new System.Drawing.Point(6, 3);
            this.label61.Name = "label61";
            this.label61.Size = new System.Drawing.Size(59, 13);
            this.label61.TabIndex = 26;
            this.label61.Text = "Medication";
            // 
            // tpRequested
            // 
            this.tpRequested.Controls.Add(this.txtRequestedDates);
            this.tpRequested.Controls.Add(this.label16);
            this.tpRequested.Controls.Add(this.txtRequestedPotencyCode);
            this.tpRequested.Controls.Add(this.label119);
            this.tpRequested.Controls.Add(this.txtRequestedDrugDBQualifier);
            this.tpRequested.Controls.Add(this.label116);
            this.tpRequested.Controls.Add(this.txtRequestedDrugDBCode);
            this.tpRequested.Controls.Add(this.label117);
            this.tpRequested.Controls.Add(this.txtRequestedDiagnoses);
            this.tpRequested.Controls.Add(this.RequestedDiagnosisLabel);
            this.tpRequested.Controls.Add(this.lstRequestedDrugCovereageStatus);
            this.tpRequested.Controls.Add(this.label107);
            this.tpRequested.Controls.Add(this.txtRequestedSubstitution);
            this.tpRequested.Controls.Add(this.txtRequestedNote);
            this.tpRequested.Controls.Add(this.label91);
            this.tpRequested.Controls.Add(this.txtRequestedNDCID);
            this.tpRequested.Controls.Add(this.txtRequestedRefillQuantity);
            this.tpRequested.Controls.Add(this.txtRequestedSig);
            this.tpRequested.Controls.Add(this.label92);
            this.tpRequested.Controls.Add(this.txtRequestedUnits);
            this.tpRequested.Controls.Add(this.label93);
            this.tpRequested.Controls.Add(this.txtRequestedDEASchedule);
            this.tpRequested.Controls.Add(this.label94);
            this.tpRequested.Controls.Add(this.txtRequestedStrength);
            this.tpRequested.Controls.Add(this.label95);
            this.tpRequested.Controls.Add(this.label96);
            this.tpRequested.Controls.Add(this.label97);
            this.tpRequested.Controls.Add(this.label98);
            this.tpRequested.Controls.Add(this.txtRequestedMedicationQuantity);
            this.tpRequested.Controls.Add(this.txtRequestedDaysSupply);
            this.tpRequested.Controls.Add(this.label101);
            this.tpRequested.Controls.Add(this.label102);
            this.tpRequested.Controls.Add(this.txtRequestedMedicationName);
            this.tpRequested.Controls.Add(this.label105);
            this.tpRequested.Location = new System.Drawing.Point(4, 4);
            this.tpRequested.Name = "tpRequested";
            this.tpRequested.Padding = new System.Windows.Forms.Padding(3);
            this.tpRequested.Size = new System.Drawing.Size(406, 463);
            this.tpRequested.TabIndex = 2;
            this.tpRequested.Text = "Requested";
            this.tpRequested.UseVisualStyleBackColor = true;
            // 
            // txtRequestedDates
            // 
            this.txtRequestedDates.Location = new System.Drawing.Point(199, 359);
            this.txtRequestedDates.Multiline = true;
            this.txtRequestedDates.Name = "txtRequestedDates";
            this.txtRequestedDates.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtRequestedDates.Size = new System.Drawing.Size(201, 86);
            this.txtRequestedDates.TabIndex = 94;
            // 
            // label16
            // 
            this.label16.AutoSize = true;
            this.label16.Location = new System.Drawing.Point(197, 342);
            this.label16.Name = "label16";
            this.label16.Size = new System.Drawing.Size(35, 13);
            this.label16.TabIndex = 95;
            this.label16.Text = "Dates";
            // 
            // txtRequestedPotencyCode
            // 
            this.txtRequestedPotencyCode.Location = new System.Drawing.Point(120, 158);
            this.txtRequestedPotencyCode.Name = "txtRequestedPotencyCode";
            this.txtRequestedPotencyCode.Size = new System.Drawing.Size(75, 20);
            this.txtRequestedPotencyCode.TabIndex = 92;
            // 
            // label119
            // 
            this.label119.AutoSize = true;
            this.label119.Location = new System.Drawing.Point(121, 142);
            this.label119.Name = "label119";
            this.label119.Size = new System.Drawing.Size(74, 13);
            this.label119.TabIndex = 93;
            this.label119.Text = "Potency Code";
            // 
            // txtRequestedDrugDBQualifier
            // 
            this.txtRequestedDrugDBQualifier.Location = new System.Drawing.Point(236, 198);
            this.txtRequestedDrugDBQualifier.Name = "txtRequestedDrugDBQualifier";
            this.txtRequestedDrugDBQualifier.Size = new System.Drawing.Size(107, 20);
            this.txtRequestedDrugDBQualifier.TabIndex = 90;
            // 
            // label116
            // 
            this.label116.AutoSize = true;
            this.label116.Location = new System.Drawing.Point(237, 182);
            this.label116.Name = "label116";
            this.label116.Size = new System.Drawing.Size(89, 13);
            this.label116.TabIndex = 91;
            this.label116.Text = "Drug DB Qualifier";
            // 
            // txtRequestedDrugDBCode
            // 
            this.txtRequestedDrugDBCode.Location = new System.Drawing.Point(120, 198);
            this.txtRequestedDrugDBCode.Name = "txtRequestedDrugDBCode";
            this.txtRequestedDrugDBCode.Size = new System.Drawing.Size(110, 20);
            this.txtRequestedDrugDBCode.TabIndex = 88;
            // 
            // label117
            // 
            this.label117.AutoSize = true;
            this.label117.Location = new System.Drawing.Point(121, 182);
            this.label117.Name = "label117";
            this.label117.Size = new System.Drawing.Size(76, 13);
            this.label117.TabIndex = 89;
            this.label117.Text = "Drug DB Code";
            // 
            // txtRequestedDiagnoses
            // 
            this.txtRequestedDiagnoses.Location = new System.Drawing.Point(7, 297);
            this.txtRequestedDiagnoses.Multiline = true;
            this.txtRequestedDiagnoses.Name = "txtRequestedDiagnoses";
            this.txtRequestedDiagnoses.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtRequestedDiagnoses.Size = new System.Drawing.Size(393, 40);
            this.txtRequestedDiagnoses.TabIndex = 13;
            // 
            // RequestedDiagnosisLabel
            // 
            this.RequestedDiagnosisLabel.AutoSize = true;
            this.RequestedDiagnosisLabel.Location = new System.Drawing.Point(5, 280);
            this.RequestedDiagnosisLabel.Name = "RequestedDiagnosisLabel";
            this.RequestedDiagnosisLabel.Size = new System.Drawing.Size(57, 13);
            this.RequestedDiagnosisLabel.TabIndex = 87;
            this.RequestedDiagnosisLabel.Text = "Diagnoses";
            // 
            // lstRequestedDrugCovereageStatus
            // 
            this.lstRequestedDrugCovereageStatus.BackColor = System.Drawing.SystemColors.Control;
            this.lstRequestedDrugCovereageStatus.CheckBoxes = true;
            this.lstRequestedDrugCovereageStatus.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader4});
            this.lstRequestedDrugCovereageStatus.FullRowSelect = true;
            this.lstRequestedDrugCovereageStatus.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            listViewItem25.StateImageIndex = 0;
            listViewItem25.Tag = "false";
            listViewItem26.StateImageIndex = 0;
            listViewItem26.Tag = "false";
            listViewItem27.StateImageIndex = 0;
            listViewItem27.Tag = "false";
            listViewItem28.StateImageIndex = 0;
            listViewItem28.Tag = "false";
            listViewItem29.StateImageIndex = 0;
            listViewItem29.Tag = "false";
            listViewItem30.StateImageIndex = 0;
            listViewItem30.Tag = "false";
            listViewItem31.StateImageIndex = 0;
            listViewItem31.Tag = "false";
            listViewItem32.StateImageIndex = 0;
            listViewItem32.Tag = "false";
            listViewItem33.StateImageIndex = 0;
            listViewItem34.StateImageIndex = 0;
            listViewItem35.StateImageIndex = 0;
            listViewItem36.StateImageIndex = 0;
            this.lstRequestedDrugCovereageStatus.Items.AddRange(new System.Windows.Forms.ListViewItem[] {
            listViewItem25,
            listViewItem26,
            listViewItem27,
            listViewItem28,
            listViewItem29,
            listViewItem30,
            listViewItem31,
            listViewItem32,
            listViewItem33,
            listViewItem34,
            listViewItem35,
            listViewItem36});
            this.lstRequestedDrugCovereageStatus.Location = new System.Drawing.Point(10, 359);
            this.lstRequestedDrugCovereageStatus.Name = "lstRequestedDrugCovereageStatus";
            this.lstRequestedDrugCovereageStatus.ShowGroups = false;
            this.lstRequestedDrugCovereageStatus.Size = new System.Drawing.Size(183, 86);
            this.lstRequestedDrugCovereageStatus.TabIndex = 14;
            this.lstRequestedDrugCovereageStatus.UseCompatibleStateImageBehavior = false;
            this.lstRequestedDrugCovereageStatus.View = System.Windows.Forms.View.Details;
            this.lstRequestedDrugCovereageStatus.ItemChecked += new System.Windows.Forms.ItemCheckedEventHandler(this.List_ItemChecked);
            // 
            // columnHeader4
            // 
            this.columnHeader4.Text = "Sevice Level";
            this.columnHeader4.Width = 160;
            // 
            // label107
            // 
            this.label107.AutoSize = true;
            this.label107.Location = new System.Drawing.Point(5, 342);
            this.label107.Name = "label107";
            this.label107.Size = new System.Drawing.Size(118, 13);
            this.label107.TabIndex = 83;
            this.label107.Text = "Drug Covereage Status";
            // 
            // txtRequestedSubstitution
            // 
            this.txtRequestedSubstitution.Location = new System.Drawing.Point(344, 158);
            this.txtRequestedSubstitution.Name = "txtRequestedSubstitution";
            this.txtRequestedSubstitution.Size = new System.Drawing.Size(56, 20);
            this.txtRequestedSubstitution.TabIndex = 11;
            // 
            // txtRequestedNote
            // 
            this.txtRequestedNote.Location = new System.Drawing.Point(7, 237);
            this.txtRequestedNote.Multiline = true;
            this.txtRequestedNote.Name = "txtRequestedNote";
            this.txtRequestedNote.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtRequestedNote.Size = new System.Drawing.Size(393, 40);
            this.txtRequestedNote.TabIndex = 12;
            // 
            // label91
            // 
            this.label91.AutoSize = true;
            this.label91.Location = new System.Drawing.Point(341, 142);
            this.label91.Name = "label91";
            this.label91.Size = new System.Drawing.Size(62, 13);
            this.label91.TabIndex = 76;
            this.label91.Text = "Substitution";
            // 
            // txtRequestedNDCID
            // 
            this.txtRequestedNDCID.Location = new System.Drawing.Point(6, 198);
            this.txtRequestedNDCID.Name = "txtRequestedNDCID";
            this.txtRequestedNDCID.Size = new System.Drawing.Size(108, 20);
            this.txtRequestedNDCID.TabIndex = 7;
            // 
            // txtRequestedRefillQuantity
            // 
            this.txtRequestedRefillQuantity.Location = new System.Drawing.Point(270, 158);
            this.txtRequestedRefillQuantity.Name = "txtRequestedRefillQuantity";
            this.txtRequestedRefillQuantity.Size = new System.Drawing.Size(68, 20);
            this.txtRequestedRefillQuantity.TabIndex = 72;
            // 
            // txtRequestedSig
            // 
            this.txtRequestedSig.Location = new System.Drawing.Point(7, 58);
            this.txtRequestedSig.Multiline = true;
            this.txtRequestedSig.Name = "txtRequestedSig";
            this.txtRequestedSig.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtRequestedSig.Size = new System.Drawing.Size(393, 40);
            this.txtRequestedSig.TabIndex = 1;
            // 
            // label92
            // 
            this.label92.AutoSize = true;
            this.label92.Location = new System.Drawing.Point(7, 181);
            this.label92.Name = "label92";
            this.label92.Size = new System.Drawing.Size(30, 13);
            this.label92.TabIndex = 68;
            this.label92.Text = "NDC";
            // 
            // txtRequestedUnits
            // 
            this.txtRequestedUnits.Location = new System.Drawing.Point(101, 119);
            this.txtRequestedUnits.Name = "txtRequestedUnits";
            this.txtRequestedUnits.Size = new System.Drawing.Size(120, 20);
            this.txtRequestedUnits.TabIndex = 3;
            // 
            // label93
            // 
            this.label93.AutoSize = true;
            this.label93.Location = new System.Drawing.Point(98, 103);
            this.label93.Name = "label93";
            this.label93.Size = new System.Drawing.Size(31, 13);
            this.label93.TabIndex = 59;
            this.label93.Text = "Units";
            // 
            // txtRequestedDEASchedule
            // 
            this.txtRequestedDEASchedule.Location = new System.Drawing.Point(227, 119);
            this.txtRequestedDEASchedule.Name = "txtRequestedDEASchedule";
            this.txtRequestedDEASchedule.Size = new System.Drawing.Size(173, 20);
            this.txtRequestedDEASchedule.TabIndex = 4;
            // 
            // label94
            // 
            this.label94.AutoSize = true;
            this.label94.Location = new System.Drawing.Point(224, 103);
            this.label94.Name = "label94";
            this.label94.Size = new System.Drawing.Size(77, 13);
            this.label94.TabIndex = 60;
            this.label94.Text = "DEA Schedule";
            // 
            // txtRequestedStrength
            // 
            this.txtRequestedStrength.Location = new System.Drawing.Point(7, 119);
            this.txtRequestedStrength.Name = "txtRequestedStrength";
            this.txtRequestedStrength.Size = new System.Drawing.Size(88, 20);
            this.txtRequestedStrength.TabIndex = 2;
            // 
            // label95
            // 
            this.label95.AutoSize = true;
            this.label95.Location = new System.Drawing.Point(5, 103);
            this.label95.Name = "label95";
            this.label95.Size = new System.Drawing.Size(47, 13);
            this.label95.TabIndex = 58;
            this.label95.Text = "Strength";
            // 
            // label96
            // 
            this.label96.AutoSize = true;
            this.label96.Location = new System.Drawing.Point(5, 221);
            this.label96.Name = "label96";
            this.label96.Size = new System.Drawing.Size(30, 13);
            this.label96.TabIndex = 80;
            this.label96.Text = "Note";
            // 
            // label97
            // 
            this.label97.AutoSize = true;
            this.label97.Location = new System.Drawing.Point(6, 42);
            this.label97.Name = "label97";
            this.label97.Size = new System.Drawing.Size(22, 13);
            this.label97.TabIndex = 56;
            this.label97.Text = "Sig";
            // 
            // label98
            // 
            this.label98.AutoSize = true;
            this.label98.Location = new System.Drawing.Point(267, 142);
            this.label98.Name = "label98";
            this.label98.Size = new System.Drawing.Size(35, 13);
            this.label98.TabIndex = 66;
            this.label98.Text = "Refills";
            // 
            // txtRequestedMedicationQuantity
            // 
            this.txtRequestedMedicationQuantity.Location = new System.Drawing.Point(7, 158);
            this.txtRequestedMedicationQuantity.Name = "txtRequestedMedicationQuantity";
            this.txtRequestedMedicationQuantity.Size = new System.Drawing.Size(107, 20);
            this.txtRequestedMedicationQuantity.TabIndex = 5;
            // 
            // txtRequestedDaysSupply
            // 
            this.txtRequestedDaysSupply.Location = new System.Drawing.Point(201, 159);
            this.txtRequestedDaysSupply.Name = "txtRequestedDaysSupply";
            this.txtRequestedDaysSupply.Size = new System.Drawing.Size(63, 20);
            this.txtRequestedDaysSupply.TabIndex = 6;
            // 
            // label101
            // 
            this.label101.AutoSize = true;
            this.label101.Location = new System.Drawing.Point(5, 142);
            this.label101.Name = "label101";
            this.label101.Size = new System.Drawing.Size(46, 13);
            this.label101.TabIndex = 64;
            this.label101.Text = "Quantity";
            // 
            // label102
            // 
            this.label102.AutoSize = true;
            this.label102.Location = new System.Drawing.Point(198, 143);
            this.label102.Name = "label102";
            this.label102.Size = new System.Drawing.Size(66, 13);
            this.label102.TabIndex = 65;
            this.label102.Text = "Days Supply";
            // 
            // txtRequestedMedicationName
            // 
            this.txtRequestedMedicationName.Location = new System.Drawing.Point(7, 19);
            this.txtRequestedMedicationName.Name = "txtRequestedMedicationName";
            this.txtRequestedMedicationName.Size = new System.Drawing.Size(393, 20);
            this.txtRequestedMedicationName.TabIndex = 0;
            // 
            // label105
            // 
            this.label105.AutoSize = true;
            this.label105.Location = new System.Drawing.Point(6, 3);
            this.label105.Name = "label105";
            this.label105.Size = new System.Drawing.Size(59, 13);
            this.label105.TabIndex = 54;
            this.label105.Text = "Medication";
            // 
            // tpPharmacy
            // 
            this.tpPharmacy.Controls.Add(this.txtSpecialtyCode);
            this.tpPharmacy.Controls.Add(this.label56);
            this.tpPharmacy.Controls.Add(this.label8);
            this.tpPharmacy.Controls.Add(this.label7);
            this.tpPharmacy.Controls.Add(this.txtPharmacyEmail);
            this.tpPharmacy.Controls.Add(this.label6);
            this.tpPharmacy.Controls.Add(this.txtPharmacyName);
            this.tpPharmacy.Controls.Add(this.label1);
            this.tpPharmacy.Controls.Add(this.PharmacistName);
            this.tpPharmacy.Controls.Add(this.PharmacistAgentName);
            this.tpPharmacy.Controls.Add(this.PharmacyIDs);
            this.tpPharmacy.Controls.Add(this.PharmacyNumbers);
            this.tpPharmacy.Controls.Add(this.PharmacyAddress);
            this.tpPharmacy.Location = new System.Drawing.Point(4, 25);
            this.tpPharmacy.Name = "tpPharmacy";
            this.tpPharmacy.Padding = new System.Windows.Forms.Padding(3);
            this.tpPharmacy.Size = new System.Drawing.Size(420, 498);
            this.tpPharmacy.TabIndex = 2;
            this.tpPharmacy.Text = "Pharmacy";
            this.tpPharmacy.UseVisualStyleBackColor = true;
            // 
            // txtSpecialtyCode
            // 
            this.txtSpecialtyCode.Location = new System.Drawing.Point(11, 436);
            this.txtSpecialtyCode.Name = "txtSpecialtyCode";
            this.txtSpecialtyCode.Size = new System.Drawing.Size(320, 20);
            this.txtSpecialtyCode.TabIndex = 12;
            // 
            // label56
            // 
            this.label56.AutoSize = true;
            this.label56.Location = new System.Drawing.Point(8, 420);
            this.label56.Name = "label56";
            this.label56.Size = new System.Drawing.Size(78, 13);
            this.label56.TabIndex = 11;
            this.label56.Text = "Specialty Code";
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new System.Drawing.Point(7, 299);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(59, 13);
            this.label8.TabIndex = 7;
            this.label8.Text = "Pharmacist";
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(8, 359);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(90, 13);
            this.label7.TabIndex = 9;
            this.label7.Text = "Pharmacist Agent";
            // 
            // txtPharmacyEmail
            // 
            this.txtPharmacyEmail.Location = new System.Drawing.Point(11, 276);
            this.txtPharmacyEmail.Name = "txtPharmacyEmail";
            this.txtPharmacyEmail.Size = new System.Drawing.Size(322, 20);
            this.txtPharmacyEmail.TabIndex = 6;
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(8, 260);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(32, 13);
            this.label6.TabIndex = 5;
            this.label6.Text = "Email";
            // 
            // txtPharmacyName
            // 
            this.txtPharmacyName.Location = new System.Drawing.Point(13, 22);
            this.txtPharmacyName.Name = "txtPharmacyName";
            this.txtPharmacyName.Size = new System.Drawing.Size(320, 20);
            this.txtPharmacyName.TabIndex = 1;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(10, 6);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(60, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "StoreName";
            // 
            // PharmacistName
            // 
            this.PharmacistName.FirstName = "";
            this.PharmacistName.LastName = "";
            this.PharmacistName.Location = new System.Drawing.Point(11, 315);
            this.PharmacistName.Margin = new System.Windows.Forms.Padding(4);
            this.PharmacistName.MiddleName = "";
            this.PharmacistName.Name = "PharmacistName";
            this.PharmacistName.Size = new System.Drawing.Size(323, 41);
            this.PharmacistName.TabIndex = 8;
            // 
            // PharmacistAgentName
            // 
            this.PharmacistAgentName.FirstName = "";
            this.PharmacistAgentName.LastName = "";
            this.PharmacistAgentName.Location = new System.Drawing.Point(11, 375);
            this.PharmacistAgentName.Margin = new System.Windows.Forms.Padding(4);
            this.PharmacistAgentName.MiddleName = "";
            this.PharmacistAgentName.Name = "PharmacistAgentName";
            this.PharmacistAgentName.Size = new System.Drawing.Size(325, 41);
            this.PharmacistAgentName.TabIndex = 10;
            // 
            // PharmacyIDs
            // 
            this.PharmacyIDs.Location = new System.Drawing.Point(132, 141);
            this.PharmacyIDs.Margin = new System.Windows.Forms.Padding(4);
            this.PharmacyIDs.Name = "PharmacyIDs";
            this.PharmacyIDs.Size = new System.Drawing.Size(203, 116);
            this.PharmacyIDs.TabIndex = 4;
            // 
            // PharmacyNumbers
            // 
            this.PharmacyNumbers.Location = new System.Drawing.Point(8, 141);
            this.PharmacyNumbers.Margin = new System.Windows.Forms.Padding(4);
            this.PharmacyNumbers.Name = "PharmacyNumbers";
            this.PharmacyNumbers.Size = new System.Drawing.Size(120, 116);
            this.PharmacyNumbers.TabIndex = 3;
            // 
            // PharmacyAddress
            // 
            this.PharmacyAddress.AddressLine1 = "";
            this.PharmacyAddress.AddressLine2 = "";
            this.PharmacyAddress.City = "";
            this.PharmacyAddress.Location = new System.Drawing.Point(11, 53);
            this.PharmacyAddress.Margin = new System.Windows.Forms.Padding(4);
            this.PharmacyAddress.Name = "PharmacyAddress";
            this.PharmacyAddress.Size = new System.Drawing.Size(324, 82);
            this.PharmacyAddress.State = "";
            this.PharmacyAddress.TabIndex = 2;
            this.PharmacyAddress.Zip = "";
            // 
            // tpProvider
            // 
            this.tpProvider.Controls.Add(this.lstProviderServiceLevel);
            this.tpProvider.Controls.Add(this.label44);
            this.tpProvider.Controls.Add(this.txtPortalID);
            this.tpProvider.Controls.Add(this.txtAccountID);
            this.tpProvider.Controls.Add(this.label42);
            this.tpProvider.Controls.Add(this.label43);
            this.tpProvider.Controls.Add(this.lblUnenrollDate);
            this.tpProvider.Controls.Add(this.dtpUnenrollDate);
            this.tpProvider.Controls.Add(this.lblEnrollDate);
            this.tpProvider.Controls.Add(this.dtpEnrollDate);
            this.tpProvider.Controls.Add(this.label46);
            this.tpProvider.Controls.Add(this.label47);
            this.tpProvider.Controls.Add(this.txtProviderSpecialty);
            this.tpProvider.Controls.Add(this.label11);
            this.tpProvider.Controls.Add(this.label10);
            this.tpProvider.Controls.Add(this.txtProviderClinicName);
            this.tpProvider.Controls.Add(this.label9);
            this.tpProvider.Controls.Add(this.ProviderAgentName);
            this.tpProvider.Controls.Add(this.ProviderIDs);
            this.tpProvider.Controls.Add(this.ProviderNumbers);
            this.tpProvider.Controls.Add(this.ProviderAddress);
            this.tpProvider.Controls.Add(this.ProviderName);
            this.tpProvider.Location = new System.Drawing.Point(4, 25);
            this.tpProvider.Name = "tpProvider";
            this.tpProvider.Padding = new System.Windows.Forms.Padding(3);
            this.tpProvider.Size = new System.Drawing.Size(420, 498);
            this.tpProvider.TabIndex = 3;
            this.tpProvider.Text = "Provider";
            this.tpProvider.UseVisualStyleBackColor = true;
            // 
            // lstProviderServiceLevel
            // 
            this.lstProviderServiceLevel.BackColor = System.Drawing.SystemColors.Control;
            this.lstProviderServiceLevel.CheckBoxes = true;
            this.lstProviderServiceLevel.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader1});
            this.lstProviderServiceLevel.FullRowSelect = true;
            this.lstProviderServiceLevel.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            listViewItem37.StateImageIndex = 0;
            listViewItem37.Tag = "false";
            listViewItem38.StateImageIndex = 0;
            listViewItem38.Tag = "false";
            listViewItem39.StateImageIndex = 0;
            listViewItem39.Tag = "false";
            listViewItem40.StateImageIndex = 0;
            listViewItem40.Tag = "false";
            listViewItem41.StateImageIndex = 0;
            listViewItem41.Tag = "false";
            listViewItem42.StateImageIndex = 0;
            listViewItem42.Tag = "false";
            listViewItem43.StateImageIndex = 0;
            listViewItem43.Tag = "false";
            listViewItem44.StateImageIndex = 0;
            listViewItem44.Tag = "false";
            this.lstProviderServiceLevel.Items.AddRange(new System.Windows.Forms.ListViewItem[] {
            listViewItem37,
            listViewItem38,
            listViewItem39,
            listViewItem40,
            listViewItem41,
            listViewItem42,
            listViewItem43,
            listViewItem44});
            this.lstProviderServiceLevel.Location = new System.Drawing.Point(190, 374);
            this.lstProviderServiceLevel.Name = "lstProviderServiceLevel";
            this.lstProviderServiceLevel.ShowGroups = false;
            this.lstProviderServiceLevel.Size = new System.Drawing.Size(149, 59);
            this.lstProviderServiceLevel.TabIndex = 43;
            this.lstProviderServiceLevel.UseCompatibleStateImageBehavior = false;
            this.lstProviderServiceLevel.View = System.Windows.Forms.View.Details;
            this.lstProviderServiceLevel.ItemChecked += new System.Windows.Forms.ItemCheckedEventHandler(this.List_ItemChecked);
            // 
            // columnHeader1
            // 
            this.columnHeader1.Text = "Sevice Level";
            this.columnHeader1.Width = 114;
            // 
            // label44
            // 
            this.label44.AutoSize = true;
            this.label44.Location = new System.Drawing.Point(187, 358);
            this.label44.Name = "label44";
            this.label44.Size = new System.Drawing.Size(72, 13);
            this.label44.TabIndex = 44;
            this.label44.Text = "Service Level";
            // 
            // txtPortalID
            // 
            this.txtPortalID.Location = new System.Drawing.Point(102, 413);
            this.txtPortalID.Name = "txtPortalID";
            this.txtPortalID.Size = new System.Drawing.Size(82, 20);
            this.txtPortalID.TabIndex = 36;
            // 
            // txtAccountID
            // 
            this.txtAccountID.Location = new System.Drawing.Point(11, 413);
            this.txtAccountID.Name = "txtAccountID";
            this.txtAccountID.Size = new System.Drawing.Size(83, 20);
            this.txtAccountID.TabIndex = 35;
            // 
            // label42
            // 
            this.label42.AutoSize = true;
            this.label42.Location = new System.Drawing.Point(99, 397);
            this.label42.Name = "label42";
            this.label42.Size = new System.Drawing.Size(48, 13);
            this.label42.TabIndex = 42;
            this.label42.Text = "Portal ID";
            // 
            // label43
            // 
            this.label43.AutoSize = true;
            this.label43.Location = new System.Drawing.Point(8, 397);
            this.label43.Name = "label43";
            this.label43.Size = new System.Drawing.Size(61, 13);
            this.label43.TabIndex = 39;
            this.label43.Text = "Account ID";
            // 
            // lblUnenrollDate
            // 
            this.lblUnenrollDate.AutoSize = true;
            this.lblUnenrollDate.Location = new System.Drawing.Point(99, 378);
            this.lblUnenrollDate.Name = "lblUnenrollDate";
            this.lblUnenrollDate.Size = new System.Drawing.Size(68, 13);
            this.lblUnenrollDate.TabIndex = 41;
            this.lblUnenrollDate.Text = "Not Supplied";
            // 
            // dtpUnenrollDate
            // 
            this.dtpUnenrollDate.CustomFormat = "MM/dd/yyyy";
            this.dtpUnenrollDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpUnenrollDate.Location = new System.Drawing.Point(100, 374);
            this.dtpUnenrollDate.Name = "dtpUnenrollDate";
            this.dtpUnenrollDate.Size = new System.Drawing.Size(84, 20);
            this.dtpUnenrollDate.TabIndex = 34;
            // 
            // lblEnrollDate
            // 
            this.lblEnrollDate.AutoSize = true;
            this.lblEnrollDate.Location = new System.Drawing.Point(8, 378);
            this.lblEnrollDate.Name = "lblEnrollDate";
            this.lblEnrollDate.Size = new System.Drawing.Size(68, 13);
            this.lblEnrollDate.TabIndex = 40;
            this.lblEnrollDate.Text = "Not Supplied";
            // 
            // dtpEnrollDate
            // 
            this.dtpEnrollDate.CustomFormat = "MM/dd/yyyy";
            this.dtpEnrollDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpEnrollDate.Location = new System.Drawing.Point(10, 374);
            this.dtpEnrollDate.Name = "dtpEnrollDate";
            this.dtpEnrollDate.Size = new System.Drawing.Size(84, 20);
            this.dtpEnrollDate.TabIndex = 33;
            // 
            // label46
            // 
            this.label46.AutoSize = true;
            this.label46.Location = new System.Drawing.Point(8, 359);
            this.label46.Name = "label46";
            this.label46.Size = new System.Drawing.Size(59, 13);
            this.label46.TabIndex = 37;
            this.label46.Text = "Enroll Date";
            // 
            // label47
            // 
            this.label47.AutoSize = true;
            this.label47.Location = new System.Drawing.Point(99, 359);
            this.label47.Name = "label47";
            this.label47.Size = new System.Drawing.Size(72, 13);
            this.label47.TabIndex = 38;
            this.label47.Text = "Unenroll Date";
            // 
            // txtProviderSpecialty
            // 
            this.txtProviderSpecialty.Location = new System.Drawing.Point(284, 276);
            this.txtProviderSpecialty.Name = "txtProviderSpecialty";
            this.txtProviderSpecialty.Size = new System.Drawing.Size(50, 20);
            this.txtProviderSpecialty.TabIndex = 7;
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Location = new System.Drawing.Point(6, 299);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(85, 13);
            this.label11.TabIndex = 8;
            this.label11.Text = "Prescriber Agent";
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Location = new System.Drawing.Point(284, 260);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(50, 13);
            this.label10.TabIndex = 5;
            this.label10.Text = "Specialty";
            // 
            // txtProviderClinicName
            // 
            this.txtProviderClinicName.Location = new System.Drawing.Point(11, 276);
            this.txtProviderClinicName.Name = "txtProviderClinicName";
            this.txtProviderClinicName.Size = new System.Drawing.Size(269, 20);
            this.txtProviderClinicName.TabIndex = 6;
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new System.Drawing.Point(8, 260);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(63, 13);
            this.label9.TabIndex = 4;
            this.label9.Text = "Clinic Name";
            // 
            // ProviderAgentName
            // 
            this.ProviderAgentName.FirstName = "";
            this.ProviderAgentName.LastName = "";
            this.ProviderAgentName.Location = new System.Drawing.Point(11, 315);
            this.ProviderAgentName.Margin = new System.Windows.Forms.Padding(4);
            this.ProviderAgentName.MiddleName = "";
            this.ProviderAgentName.Name = "ProviderAgentName";
            this.ProviderAgentName.Size = new System.Drawing.Size(328, 41);
            this.ProviderAgentName.TabIndex = 9;
            // 
            // ProviderIDs
            // 
            this.ProviderIDs.Location = new System.Drawing.Point(132, 141);
            this.ProviderIDs.Margin = new System.Windows.Forms.Padding(4);
            this.ProviderIDs.Name = "ProviderIDs";
            this.ProviderIDs.Size = new System.Drawing.Size(203, 116);
            this.ProviderIDs.TabIndex = 3;
            // 
            // ProviderNumbers
            // 
            this.ProviderNumbers.Location = new System.Drawing.Point(8, 141);
            this.ProviderNumbers.Margin = new System.Windows.Forms.Padding(4);
            this.ProviderNumbers.Name = "ProviderNumbers";
            this.ProviderNumbers.Size = new System.Drawing.Size(120, 116);
            this.ProviderNumbers.TabIndex = 2;
            // 
            // ProviderAddress
            // 
            this.ProviderAddress.AddressLine1 = "";
            this.ProviderAddress.AddressLine2 = "";
            this.ProviderAddress.City = "";
            this.ProviderAddress.Location = new System.Drawing.Point(11, 53);
            this.ProviderAddress.Margin = new System.Windows.Forms.Padding(4);
            this.ProviderAddress.Name = "ProviderAddress";
            this.ProviderAddress.Size = new System.Drawing.Size(324, 82);
            this.ProviderAddress.State = "";
            this.ProviderAddress.TabIndex = 1;
            this.ProviderAddress.Zip = "";
            // 
            // ProviderName
            // 
            this.ProviderName.FirstName = "";
            this.ProviderName.LastName = "";
            this.ProviderName.Location = new System.Drawing.Point(11, 6);
            this.ProviderName.Margin = new System.Windows.Forms.Padding(4);
            this.ProviderName.MiddleName = "";
            this.ProviderName.Name = "ProviderName";
            this.ProviderName.Size = new System.Drawing.Size(324, 41);
            this.ProviderName.TabIndex = 0;
            // 
            // tpSupervisor
            // 
            this.tpSupervisor.Controls.Add(this.txtSupervisorSpecialty);
            this.tpSupervisor.Controls.Add(this.label12);
            this.tpSupervisor.Controls.Add(this.label13);
            this.tpSupervisor.Controls.Add(this.txtSupervisorClinicName);
            this.tpSupervisor.Controls.Add(this.label14);
            this.tpSupervisor.Controls.Add(this.SupervisorAgentName);
            this.tpSupervisor.Controls.Add(this.SupervisorIDs);
            this.tpSupervisor.Controls.Add(this.SupervisorNumbers);
            this.tpSupervisor.Controls.Add(this.SupervisorAddress);
            this.tpSupervisor.Controls.Add(this.SupervisorName);
            this.tpSupervisor.Location = new System.Drawing.Point(4, 25);
            this.tpSupervisor.Name = "tpSupervisor";
            this.tpSupervisor.Padding = new System.Windows.Forms.Padding(3);
            this.tpSupervisor.Size = new System.Drawing.Size(420, 498);
            this.tpSupervisor.TabIndex = 4;
            this.tpSupervisor.Text = "Supervisor";
            this.tpSupervisor.UseVisualStyleBackColor = true;
            // 
            // txtSupervisorSpecialty
            // 
            this.txtSupervisorSpecialty.Location = new System.Drawing.Point(284, 276);
            this.txtSupervisorSpecialty.Name = "txtSupervisorSpecialty";
            this.txtSupervisorSpecialty.Size = new System.Drawing.Size(50, 20);
            this.txtSupervisorSpecialty.TabIndex = 7;
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Location = new System.Drawing.Point(6, 299);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(85, 13);
            this.label12.TabIndex = 8;
            this.label12.Text = "Prescriber Agent";
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.Location = new System.Drawing.Point(284, 260);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(50, 13);
            this.label13.TabIndex = 5;
            this.label13.Text = "Specialty";
            // 
            // txtSupervisorClinicName
            // 
            this.txtSupervisorClinicName.Location = new System.Drawing.Point(11, 276);
            this.txtSupervisorClinicName.Name = "txtSupervisorClinicName";
            this.txtSupervisorClinicName.Size = new System.Drawing.Size(269, 20);
            this.txtSupervisorClinicName.TabIndex = 6;
            // 
            // label14
            // 
            this.label14.AutoSize = true;
            this.label14.Location = new System.Drawing.Point(8, 260);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(63, 13);
            this.label14.TabIndex = 4;
            this.label14.Text = "Clinic Name";
            // 
            // SupervisorAgentName
            // 
            this.SupervisorAgentName.FirstName = "";
            this.SupervisorAgentName.LastName = "";
            this.SupervisorAgentName.Location = new System.Drawing.Point(11, 315);
            this.SupervisorAgentName.Margin = new System.Windows.Forms.Padding(4);
            this.SupervisorAgentName.MiddleName = "";
            this.SupervisorAgentName.Name = "SupervisorAgentName";
            this.SupervisorAgentName.Size = new System.Drawing.Size(328, 41);
            this.SupervisorAgentName.TabIndex = 9;
            // 
            // SupervisorIDs
            // 
            this.SupervisorIDs.Location = new System.Drawing.Point(132, 141);
            this.SupervisorIDs.Margin = new System.Windows.Forms.Padding(4);
            this.SupervisorIDs.Name = "SupervisorIDs";
            this.SupervisorIDs.Size = new System.Drawing.Size(203, 116);
            this.SupervisorIDs.TabIndex = 3;
            // 
            // SupervisorNumbers
            // 
            this.SupervisorNumbers.Location = new System.Drawing.Point(8, 141);
            this.SupervisorNumbers.Margin = new System.Windows.Forms.Padding(4);
            this.SupervisorNumbers.Name = "SupervisorNumbers";
            this.SupervisorNumbers.Size = new System.Drawing.Size(120, 116);
            this.SupervisorNumbers.TabIndex = 2;
            // 
            // SupervisorAddress
            // 
            this.SupervisorAddress.AddressLine1 = "";
            this.SupervisorAddress.AddressLine2 = "";
            this.SupervisorAddress.City = "";
            this.SupervisorAddress.Location = new System.Drawing.Point(11, 53);
            this.SupervisorAddress.Margin = new System.Windows.Forms.Padding(4);
            this.SupervisorAddress.Name = "SupervisorAddress";
            this.SupervisorAddress.Size = new System.Drawing.Size(324, 82);
            this.SupervisorAddress.State = "";
            this.SupervisorAddress.TabIndex = 1;
            this.SupervisorAddress.Zip = "";
            // 
            // SupervisorName
            // 
            this.SupervisorName.FirstName = "";
            this.SupervisorName.LastName = "";
            this.SupervisorName.Location = new System.Drawing.Point(11, 6);
            this.SupervisorName.Margin = new System.Windows.Forms.Padding(4);
            this.SupervisorName.MiddleName = "";
            this.SupervisorName.Name = "SupervisorName";
            this.SupervisorName.Size = new System.Drawing.Size(324, 41);
            this.SupervisorName.TabIndex = 0;
            // 
            // tpMisc
            // 
            this.tpMisc.Controls.Add(this.txtRelatesToMessageID);
            this.tpMisc.Controls.Add(this.label59);
            this.tpMisc.Controls.Add(this.txtSentTime);
            this.tpMisc.Controls.Add(this.fraRefillResponseDetails);
            this.tpMisc.Controls.Add(this.fraBenefitsCoordination);
            this.tpMisc.Controls.Add(this.label30);
            this.tpMisc.Controls.Add(this.txtMessageID);
            this.tpMisc.Controls.Add(this.txtReferenceID);
            this.tpMisc.Controls.Add(this.txtOrderID);
            this.tpMisc.Controls.Add(this.label29);
            this.tpMisc.Controls.Add(this.label28);
            this.tpMisc.Controls.Add(this.label27);
            this.tpMisc.Location = new System.Drawing.Point(4, 25);
            this.tpMisc.Name = "tpMisc";
            this.tpMisc.Padding = new System.Windows.Forms.Padding(3);
            this.tpMisc.Size = new System.Drawing.Size(420, 498);
            this.tpMisc.TabIndex = 5;
            this.tpMisc.Text = "Misc";
            this.tpMisc.UseVisualStyleBackColor = true;
            // 
            // txtSentTime
            // 
            this.txtSentTime.Location = new System.Drawing.Point(213, 61);
            this.txtSentTime.Name = "txtSentTime";
            this.txtSentTime.Size = new System.Drawing.Size(192, 20);
            this.txtSentTime.TabIndex = 7;
            // 
            // fraRefillResponseDetails
            // 
            this.fraRefillResponseDetails.Controls.Add(this.txtResponse);
            this.fraRefillResponseDetails.Controls.Add(this.txtRefillReason);
            this.fraRefillResponseDetails.Controls.Add(this.label34);
            this.fraRefillResponseDetails.Controls.Add(this.txtRefillNotes);
            this.fraRefillResponseDetails.Controls.Add(this.label35);
            this.fraRefillResponseDetails.Controls.Add(this.txtRefillStatus);
            this.fraRefillResponseDetails.Controls.Add(this.label41);
            this.fraRefillResponseDetails.Location = new System.Drawing.Point(13, 391);
            this.fraRefillResponseDetails.Name = "fraRefillResponseDetails";
            this.fraRefillResponseDetails.Size = new System.Drawing.Size(392, 86);
            this.fraRefillResponseDetails.TabIndex = 11;
            this.fraRefillResponseDetails.TabStop = false;
            this.fraRefillResponseDetails.Text = "Refill Response Details";
            // 
            // txtResponse
            // 
            this.txtResponse.Location = new System.Drawing.Point(6, 60);
            this.txtResponse.Name = "txtResponse";
            this.txtResponse.Size = new System.Drawing.Size(164, 20);
            this.txtResponse.TabIndex = 4;
            // 
            // txtRefillReason
            // 
            this.txtRefillReason.Location = new System.Drawing.Point(70, 32);
            this.txtRefillReason.Name = "txtRefillReason";
            this.txtRefillReason.Size = new System.Drawing.Size(100, 20);
            this.txtRefillReason.TabIndex = 3;
            // 
            // label34
            // 
            this.label34.AutoSize = true;
            this.label34.Location = new System.Drawing.Point(67, 16);
            this.label34.Name = "label34";
            this.label34.Size = new System.Drawing.Size(44, 13);
            this.label34.TabIndex = 1;
            this.label34.Text = "Reason";
            // 
            // txtRefillNotes
            // 
            this.txtRefillNotes.Location = new System.Drawing.Point(176, 32);
            this.txtRefillNotes.Multiline = true;
            this.txtRefillNotes.Name = "txtRefillNotes";
            this.txtRefillNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtRefillNotes.Size = new System.Drawing.Size(207, 48);
            this.txtRefillNotes.TabIndex = 6;
            // 
            // label35
            // 
            this.label35.AutoSize = true;
            this.label35.Location = new System.Drawing.Point(173, 16);
            this.label35.Name = "label35";
            this.label35.Size = new System.Drawing.Size(35, 13);
            this.label35.TabIndex = 5;
            this.label35.Text = "Notes";
            // 
            // txtRefillStatus
            // 
            this.txtRefillStatus.Location = new System.Drawing.Point(7, 32);
            this.txtRefillStatus.Name = "txtRefillStatus";
            this.txtRefillStatus.Size = new System.Drawing.Size(56, 20);
            this.txtRefillStatus.TabIndex = 2;
            // 
            // label41
            // 
            this.label41.AutoSize = true;
            this.label41.Location = new System.Drawing.Point(5, 16);
            this.label41.Name = "label41";
            this.label41.Size = new System.Drawing.Size(37, 13);
            this.label41.TabIndex = 0;
            this.label41.Text = "Status";
            // 
            // fraBenefitsCoordination
            // 
            this.fraBenefitsCoordination.Controls.Add(this.txtConsent);
            this.fraBenefitsCoordination.Controls.Add(this.txtGroupID);
            this.fraBenefitsCoordination.Controls.Add(this.txtCardHolderID);
            this.fraBenefitsCoordination.Controls.Add(this.label40);
            this.fraBenefitsCoordination.Controls.Add(this.txtPayerName);
            this.fraBenefitsCoordination.Controls.Add(this.label39);
            this.fraBenefitsCoordination.Controls.Add(this.label38);
            this.fraBenefitsCoordination.Controls.Add(this.label33);
            this.fraBenefitsCoordination.Controls.Add(this.lblBCExpirationDate);
            this.fraBenefitsCoordination.Controls.Add(this.dtBCExpirationDate);
            this.fraBenefitsCoordination.Controls.Add(this.lblBCEffectiveDate);
            this.fraBenefitsCoordination.Controls.Add(this.dtBCEffectiveDate);
            this.fraBenefitsCoordination.Controls.Add(this.label36);
            this.fraBenefitsCoordination.Controls.Add(this.label37);
            this.fraBenefitsCoordination.Controls.Add(this.txtPBMMemberID);
            this.fraBenefitsCoordination.Controls.Add(this.label32);
            this.fraBenefitsCoordination.Controls.Add(this.txtCardHolderName);
            this.fraBenefitsCoordination.Controls.Add(this.label31);
            this.fraBenefitsCoordination.Controls.Add(this.eidPayerIDs);
            this.fraBenefitsCoordination.Location = new System.Drawing.Point(13, 126);
            this.fraBenefitsCoordination.Name = "fraBenefitsCoordination";
            this.fraBenefitsCoordination.Size = new System.Drawing.Size(392, 259);
            this.fraBenefitsCoordination.TabIndex = 10;
            this.fraBenefitsCoordination.TabStop = false;
            this.fraBenefitsCoordination.Text = "Benefits Coordination";
            // 
            // txtConsent
            // 
            this.txtConsent.Location = new System.Drawing.Point(191, 229);
            this.txtConsent.Name = "txtConsent";
            this.txtConsent.Size = new System.Drawing.Size(192, 20);
            this.txtConsent.TabIndex = 16;
            // 
            // txtGroupID
            // 
            this.txtGroupID.Location = new System.Drawing.Point(291, 190);
            this.txtGroupID.Name = "txtGroupID";
            this.txtGroupID.Size = new System.Drawing.Size(92, 20);
            this.txtGroupID.TabIndex = 14;
            // 
            // txtCardHolderID
            // 
            this.txtCardHolderID.Location = new System.Drawing.Point(191, 190);
            this.txtCardHolderID.Name = "txtCardHolderID";
            this.txtCardHolderID.Size = new System.Drawing.Size(92, 20);
            this.txtCardHolderID.TabIndex = 13;
            // 
            // label40
            // 
            this.label40.AutoSize = true;
            this.label40.Location = new System.Drawing.Point(188, 213);
            this.label40.Name = "label40";
            this.label40.Size = new System.Drawing.Size(46, 13);
            this.label40.TabIndex = 15;
            this.label40.Text = "Consent";
            // 
            // txtPayerName
            // 
            this.txtPayerName.Location = new System.Drawing.Point(9, 110);
            this.txtPayerName.Name = "txtPayerName";
            this.txtPayerName.Size = new System.Drawing.Size(377, 20);
            this.txtPayerName.TabIndex = 5;
            // 
            // label39
            // 
            this.label39.AutoSize = true;
            this.label39.Location = new System.Drawing.Point(6, 94);
            this.label39.Name = "label39";
            this.label39.Size = new System.Drawing.Size(65, 13);
            this.label39.TabIndex = 4;
            this.label39.Text = "Payer Name";
            // 
            // label38
            // 
            this.label38.AutoSize = true;
            this.label38.Location = new System.Drawing.Point(288, 174);
            this.label38.Name = "label38";
            this.label38.Size = new System.Drawing.Size(50, 13);
            this.label38.TabIndex = 12;
            this.label38.Text = "Group ID";
            // 
            // label33
            // 
            this.label33.AutoSize = true;
            this.label33.Location = new System.Drawing.Point(188, 174);
            this.label33.Name = "label33";
            this.label33.Size = new System.Drawing.Size(77, 13);
            this.label33.TabIndex = 11;
            this.label33.Text = "Card Holder ID";
            // 
            // lblBCExpirationDate
            // 
            this.lblBCExpirationDate.AutoSize = true;
            this.lblBCExpirationDate.Location = new System.Drawing.Point(279, 155);
            this.lblBCExpirationDate.Name = "lblBCExpirationDate";
            this.lblBCExpirationDate.Size = new System.Drawing.Size(68, 13);
            this.lblBCExpirationDate.TabIndex = 10;
            this.lblBCExpirationDate.Text = "Not Supplied";
            // 
            // dtBCExpirationDate
            // 
            this.dtBCExpirationDate.CustomFormat = "MM/dd/yyyy";
            this.dtBCExpirationDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtBCExpirationDate.Location = new System.Drawing.Point(280, 151);
            this.dtBCExpirationDate.Name = "dtBCExpirationDate";
            this.dtBCExpirationDate.Size = new System.Drawing.Size(84, 20);
            this.dtBCExpirationDate.TabIndex = 5;
            // 
            // lblBCEffectiveDate
            // 
            this.lblBCEffectiveDate.AutoSize = true;
            this.lblBCEffectiveDate.Location = new System.Drawing.Point(188, 155);
            this.lblBCEffectiveDate.Name = "lblBCEffectiveDate";
            this.lblBCEffectiveDate.Size = new System.Drawing.Size(68, 13);
            this.lblBCEffectiveDate.TabIndex = 9;
            this.lblBCEffectiveDate.Text = "Not Supplied";
            // 
            // dtBCEffectiveDate
            // 
            this.dtBCEffectiveDate.CustomFormat = "MM/dd/yyyy";
            this.dtBCEffectiveDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtBCEffectiveDate.Location = new System.Drawing.Point(190, 151);
            this.dtBCEffectiveDate.Name = "dtBCEffectiveDate";
            this.dtBCEffectiveDate.Size = new System.Drawing.Size(84, 20);
            this.dtBCEffectiveDate.TabIndex = 4;
            // 
            // label36
            // 
            this.label36.AutoSize = true;
            this.label36.Location = new System.Drawing.Point(188, 136);
            this.label36.Name = "label36";
            this.label36.Size = new System.Drawing.Size(75, 13);
            this.label36.TabIndex = 7;
            this.label36.Text = "Effective Date";
            // 
            // label37
            // 
            this.label37.AutoSize = true;
            this.label37.Location = new System.Drawing.Point(279, 136);
            this.label37.Name = "label37";
            this.label37.Size = new System.Drawing.Size(79, 13);
            this.label37.TabIndex = 8;
            this.label37.Text = "Expiration Date";
            // 
            // txtPBMMemberID
            // 
            this.txtPBMMemberID.Location = new System.Drawing.Point(9, 71);
            this.txtPBMMemberID.Name = "txtPBMMemberID";
            this.txtPBMMemberID.Size = new System.Drawing.Size(377, 20);
            this.txtPBMMemberID.TabIndex = 3;
            // 
            // label32
            // 
            this.label32.AutoSize = true;
            this.label32.Location = new System.Drawing.Point(6, 55);
            this.label32.Name = "label32";
            this.label32.Size = new System.Drawing.Size(85, 13);
            this.label32.TabIndex = 2;
            this.label32.Text = "PBM Member ID";
            // 
            // txtCardHolderName
            // 
            this.txtCardHolderName.Location = new System.Drawing.Point(9, 32);
            this.txtCardHolderName.Name = "txtCardHolderName";
            this.txtCardHolderName.Size = new System.Drawing.Size(377, 20);
            this.txtCardHolderName.TabIndex = 1;
            // 
            // label31
            // 
            this.label31.AutoSize = true;
            this.label31.Location = new System.Drawing.Point(6, 16);
            this.label31.Name = "label31";
            this.label31.Size = new System.Drawing.Size(94, 13);
            this.label31.TabIndex = 0;
            this.label31.Text = "Card Holder Name";
            // 
            // eidPayerIDs
            // 
            this.eidPayerIDs.Location = new System.Drawing.Point(6, 136);
            this.eidPayerIDs.Margin = new System.Windows.Forms.Padding(4);
            this.eidPayerIDs.Name = "eidPayerIDs";
            this.eidPayerIDs.Size = new System.Drawing.Size(176, 116);
            this.eidPayerIDs.TabIndex = 6;
            // 
            // label30
            // 
            this.label30.AutoSize = true;
            this.label30.Location = new System.Drawing.Point(210, 45);
            this.label30.Name = "label30";
            this.label30.Size = new System.Drawing.Size(86, 13);
            this.label30.TabIndex = 5;
            this.label30.Text = "Sent Time (UTC)";
            // 
            // txtMessageID
            // 
            this.txtMessageID.Location = new System.Drawing.Point(13, 61);
            this.txtMessageID.Name = "txtMessageID";
            this.txtMessageID.Size = new System.Drawing.Size(194, 20);
            this.txtMessageID.TabIndex = 6;
            // 
            // txtReferenceID
            // 
            this.txtReferenceID.Location = new System.Drawing.Point(213, 22);
            this.txtReferenceID.Name = "txtReferenceID";
            this.txtReferenceID.Size = new System.Drawing.Size(192, 20);
            this.txtReferenceID.TabIndex = 3;
            // 
            // txtOrderID
            // 
            this.txtOrderID.Location = new System.Drawing.Point(13, 22);
            this.txtOrderID.Name = "txtOrderID";
            this.txtOrderID.Size = new System.Drawing.Size(194, 20);
            this.txtOrderID.TabIndex = 2;
            // 
            // label29
            // 
            this.label29.AutoSize = true;
            this.label29.Location = new System.Drawing.Point(10, 45);
            this.label29.Name = "label29";
            this.label29.Size = new System.Drawing.Size(64, 13);
            this.label29.TabIndex = 4;
            this.label29.Text = "Message ID";
            // 
            // label28
            // 
            this.label28.AutoSize = true;
            this.label28.Location = new System.Drawing.Point(210, 6);
            this.label28.Name = "label28";
            this.label28.Size = new System.Drawing.Size(113, 13);
            this.label28.TabIndex = 1;
            this.label28.Text = "Rx Reference Number";
            // 
            // label27
            // 
            this.label27.AutoSize = true;
            this.label27.Location = new System.Drawing.Point(10, 6);
            this.label27.Name = "label27";
            this.label27.Size = new System.Drawing.Size(123, 13);
            this.label27.TabIndex = 0;
            this.label27.Text = "Prescriber Order Number";
            // 
            // cmdClose
            // 
            this.cmdClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdClose.Location = new System.Drawing.Point(365, 545);
            this.cmdClose.Name = "cmdClose";
            this.cmdClose.Size = new System.Drawing.Size(75, 23);
            this.cmdClose.TabIndex = 1;
            this.cmdClose.Text = "Close";
            this.cmdClose.UseVisualStyleBackColor = true;
            this.cmdClose.Click += new System.EventHandler(this.cmdClose_Click);
            // 
            // tabPage1
            // 
            this.tabPage1.Controls.Add(this.textBox1);
            this.tabPage1.Controls.Add(this.textBox2);
            this.tabPage1.Controls.Add(this.dateTimePicker1);
            this.tabPage1.Controls.Add(this.label55);
            this.tabPage1.Controls.Add(this.textBox3);
            this.tabPage1.Controls.Add(this.textBox4);
            this.tabPage1.Controls.Add(this.textBox5);
            this.tabPage1.Controls.Add(this.label62);
            this.tabPage1.Controls.Add(this.textBox6);
            this.tabPage1.Controls.Add(this.label63);
            this.tabPage1.Controls.Add(this.textBox7);
            this.tabPage1.Controls.Add(this.label64);
            this.tabPage1.Controls.Add(this.textBox8);
            this.tabPage1.Controls.Add(this.label65);
            this.tabPage1.Controls.Add(this.label66);
            this.tabPage1.Controls.Add(this.label67);
            this.tabPage1.Controls.Add(this.label68);
            this.tabPage1.Controls.Add(this.label69);
            this.tabPage1.Controls.Add(this.dateTimePicker2);
            this.tabPage1.Controls.Add(this.label70);
            this.tabPage1.Controls.Add(this.textBox9);
            this.tabPage1.Controls.Add(this.textBox10);
            this.tabPage1.Controls.Add(this.label71);
            this.tabPage1.Controls.Add(this.label72);
            this.tabPage1.Controls.Add(this.label73);
            this.tabPage1.Controls.Add(this.label74);
            this.tabPage1.Controls.Add(this.textBox11);
            this.tabPage1.Controls.Add(this.label75);
            this.tabPage1.Location = new System.Drawing.Point(4, 4);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage1.Size = new System.Drawing.Size(406, 409);
            this.tabPage1.TabIndex = 0;
            this.tabPage1.Text = "Prescribed";
            this.tabPage1.UseVisualStyleBackColor = true;
            // 
            // textBox1
            // 
            this.textBox1.Location = new System.Drawing.Point(191, 175);
            this.textBox1.Name = "textBox1";
            this.textBox1.Size = new System.Drawing.Size(59, 20);
            this.textBox1.TabIndex = 51;
            // 
            // textBox2
            // 
            this.textBox2.Location = new System.Drawing.Point(7, 213);
            this.textBox2.Name = "textBox2";
            this.textBox2.Size = new System.Drawing.Size(312, 20);
            this.textBox2.TabIndex = 53;
            // 
            // dateTimePicker1
            // 
            this.dateTimePicker1.CustomFormat = "MM/dd/yyyy";
            this.dateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dateTimePicker1.Location = new System.Drawing.Point(7, 174);
            this.dateTimePicker1.Name = "dateTimePicker1";
            this.dateTimePicker1.Size = new System.Drawing.Size(84, 20);
            this.dateTimePicker1.TabIndex = 39;
            // 
            // label55
            // 
            this.label55.AutoSize = true;
            this.label55.Location = new System.Drawing.Point(188, 159);
            this.label55.Name = "label55";
            this.label55.Size = new System.Drawing.Size(62, 13);
            this.label55.TabIndex = 48;
            this.label55.Text = "Substitution";
            // 
            // textBox3
            // 
            this.textBox3.Location = new System.Drawing.Point(172, 136);
            this.textBox3.Name = "textBox3";
            this.textBox3.Size = new System.Drawing.Size(100, 20);
            this.textBox3.TabIndex = 45;
            // 
            // textBox4
            // 
            this.textBox4.Location = new System.Drawing.Point(126, 136);
            this.textBox4.Name = "textBox4";
            this.textBox4.Size = new System.Drawing.Size(40, 20);
            this.textBox4.TabIndex = 44;
            // 
            // textBox5
            // 
            this.textBox5.Location = new System.Drawing.Point(7, 58);
            this.textBox5.Name = "textBox5";
            this.textBox5.Size = new System.Drawing.Size(312, 20);
            this.textBox5.TabIndex = 29;
            // 
            // label62
            // 
            this.label62.AutoSize = true;
            this.label62.Location = new System.Drawing.Point(173, 120);
            this.label62.Name = "label62";
            this.label62.Size = new System.Drawing.Size(30, 13);
            this.label62.TabIndex = 40;
            this.label62.Text = "NDC";
            // 
            // textBox6
            // 
            this.textBox6.Location = new System.Drawing.Point(70, 97);
            this.textBox6.Name = "textBox6";
            this.textBox6.Size = new System.Drawing.Size(100, 20);
            this.textBox6.TabIndex = 34;
            // 
            // label63
            // 
            this.label63.AutoSize = true;
            this.label63.Location = new System.Drawing.Point(67, 81);
            this.label63.Name = "label63";
            this.label63.Size = new System.Drawing.Size(31, 13);
            this.label63.TabIndex = 31;
            this.label63.Text = "Units";
            // 
            // textBox7
            // 
            this.textBox7.Location = new System.Drawing.Point(176, 97);
            this.textBox7.Name = "textBox7";
            this.textBox7.Size = new System.Drawing.Size(144, 20);
            this.textBox7.TabIndex = 35;
            // 
            // label64
            // 
            this.label64.AutoSize = true;
            this.label64.Location = new System.Drawing.Point(173, 81);
            this.label64.Name = "label64";
            this.label64.Size = new System.Drawing.Size(70, 13);
            this.label64.TabIndex = 32;
            this.label64.Text = "Dosage Form";
            // 
            // textBox8
            // 
            this.textBox8.Location = new System.Drawing.Point(7, 97);
            this.textBox8.Name = "textBox8";
            this.textBox8.Size = new System.Drawing.Size(56, 20);
            this.textBox8.TabIndex = 33;
            // 
            // label65
            // 
            this.label65.AutoSize = true;
            this.label65.Location = new System.Drawing.Point(5, 81);
            this.label65.Name = "label65";
            this.label65.Size = new System.Drawing.Size(47, 13);
            this.label65.TabIndex = 30;
            this.label65.Text = "Strength";
            // 
            // label66
            // 
            this.label66.AutoSize = true;
            this.label66.Location = new System.Drawing.Point(5, 197);
            this.label66.Name = "label66";
            this.label66.Size = new System.Drawing.Size(30, 13);
            this.label66.TabIndex = 52;
            this.label66.Text = "Note";
            // 
            // label67
            // 
            this.label67.AutoSize = true;
            this.label67.Location = new System.Drawing.Point(6, 42);
            this.label67.Name = "label67";
            this.label67.Size = new System.Drawing.Size(22, 13);
            this.label67.TabIndex = 28;
            this.label67.Text = "Sig";
            // 
            // label68
            // 
            this.label68.AutoSize = true;
            this.label68.Location = new System.Drawing.Point(123, 120);
            this.label68.Name = "label68";
            this.label68.Size = new System.Drawing.Size(35, 13);
            this.label68.TabIndex = 38;
            this.label68.Text = "Refills";
            // 
            // label69
            // 
            this.label69.AutoSize = true;
            this.label69.Location = new System.Drawing.Point(98, 178);
            this.label69.Name = "label69";
            this.label69.Size = new System.Drawing.Size(68, 13);
            this.label69.TabIndex = 50;
            this.label69.Text = "Not Supplied";
            // 
            // dateTimePicker2
            // 
            this.dateTimePicker2.CustomFormat = "MM/dd/yyyy";
            this.dateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dateTimePicker2.Location = new System.Drawing.Point(101, 174);
            this.dateTimePicker2.Name = "dateTimePicker2";
            this.dateTimePicker2.Size = new System.Drawing.Size(84, 20);
            this.dateTimePicker2.TabIndex = 42;
            // 
            // label70
            // 
            this.label70.AutoSize = true;
            this.label70.Location = new System.Drawing.Point(5, 178);
            this.label70.Name = "label70";
            this.label70.Size = new System.Drawing.Size(68, 13);
            this.label70.TabIndex = 49;
            this.label70.Text = "Not Supplied";
            // 
            // textBox9
            // 
            this.textBox9.Location = new System.Drawing.Point(7, 136);
            this.textBox9.Name = "textBox9";
            this.textBox9.Size = new System.Drawing.Size(43, 20);
            this.textBox9.TabIndex = 41;
            // 
            // textBox10
            // 
            this.textBox10.Location = new System.Drawing.Point(57, 136);
            this.textBox10.Name = "textBox10";
            this.textBox10.Size = new System.Drawing.Size(63, 20);
            this.textBox10.TabIndex = 43;
            // 
            // label71
            // 
            this.label71.AutoSize = true;
            this.label71.Location = new System.Drawing.Point(5, 120);
            this.label71.Name = "label71";
            this.label71.Size = new System.Drawing.Size(46, 13);
            this.label71.TabIndex = 36;
            this.label71.Text = "Quantity";
            // 
            // label72
            // 
            this.label72.AutoSize = true;
            this.label72.Location = new System.Drawing.Point(54, 120);
            this.label72.Name = "label72";
            this.label72.Size = new System.Drawing.Size(66, 13);
            this.label72.TabIndex = 37;
            this.label72.Text = "Days Supply";
            // 
            // label73
            // 
            this.label73.AutoSize = true;
            this.label73.Location = new System.Drawing.Point(5, 159);
            this.label73.Name = "label73";
            this.label73.Size = new System.Drawing.Size(68, 13);
            this.label73.TabIndex = 46;
            this.label73.Text = "Last Fill Date";
            // 
            // label74
            // 
            this.label74.AutoSize = true;
            this.label74.Location = new System.Drawing.Point(98, 159);
            this.label74.Name = "label74";
            this.label74.Size = new System.Drawing.Size(67, 13);
            this.label74.TabIndex = 47;
            this.label74.Text = "Written Date";
            // 
            // textBox11
            // 
            this.textBox11.Location = new System.Drawing.Point(7, 19);
            this.textBox11.Name = "textBox11";
            this.textBox11.Size = new System.Drawing.Size(312, 20);
            this.textBox11.TabIndex = 27;
            // 
            // label75
            // 
            this.label75.AutoSize = true;
            this.label75.Location = new System.Drawing.Point(6, 3);
            this.label75.Name = "label75";
            this.label75.Size = new System.Drawing.Size(59, 13);
            this.label75.TabIndex = 26;
            this.label75.Text = "Medication";
            // 
            // tabPage2
            // 
            this.tabPage2.Controls.Add(this.textBox12);
            this.tabPage2.Controls.Add(this.textBox13);
            this.tabPage2.Controls.Add(this.dateTimePicker3);
            this.tabPage2.Controls.Add(this.label76);
            this.tabPage2.Controls.Add(this.textBox14);
            this.tabPage2.Controls.Add(this.textBox15);
            this.tabPage2.Controls.Add(this.textBox16);
            this.tabPage2.Controls.Add(this.label77);
            this.tabPage2.Controls.Add(this.textBox17);
            this.tabPage2.Controls.Add(this.label78);
            this.tabPage2.Controls.Add(this.textBox18);
            this.tabPage2.Controls.Add(this.label79);
            this.tabPage2.Controls.Add(this.textBox19);
            this.tabPage2.Controls.Add(this.label80);
            this.tabPage2.Controls.Add(this.label81);
            this.tabPage2.Controls.Add(this.label82);
            this.tabPage2.Controls.Add(this.label83);
            this.tabPage2.Controls.Add(this.label84);
            this.tabPage2.Controls.Add(this.dateTimePicker4);
            this.tabPage2.Controls.Add(this.label85);
            this.tabPage2.Controls.Add(this.textBox20);
            this.tabPage2.Controls.Add(this.textBox21);
            this.tabPage2.Controls.Add(this.label86);
            this.tabPage2.Controls.Add(this.label87);
            this.tabPage2.Controls.Add(this.label88);
            this.tabPage2.Controls.Add(this.label89);
            this.tabPage2.Controls.Add(this.textBox22);
            this.tabPage2.Controls.Add(this.label90);
            this.tabPage2.Location = new System.Drawing.Point(4, 4);
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage2.Size = new System.Drawing.Size(406, 409);
            this.tabPage2.TabIndex = 1;
            this.tabPage2.Text = "Dispensed";
            this.tabPage2.UseVisualStyleBackColor = true;
            // 
            // textBox12
            // 
            this.textBox12.Location = new System.Drawing.Point(191, 175);
            this.textBox12.Name = "textBox12";
            this.textBox12.Size = new System.Drawing.Size(59, 20);
            this.textBox12.TabIndex = 51;
            // 
            // textBox13
            // 
            this.textBox13.Location = new System.Drawing.Point(7, 213);
            this.textBox13.Name = "textBox13";
            this.textBox13.Size = new System.Drawing.Size(312, 20);
            this.textBox13.TabIndex = 53;
            // 
            // dateTimePicker3
            // 
            this.dateTimePicker3.CustomFormat = "MM/dd/yyyy";
            this.dateTimePicker3.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dateTimePicker3.Location = new System.Drawing.Point(7, 174);
            this.dateTimePicker3.Name = "dateTimePicker3";
            this.dateTimePicker3.Size = new System.Drawing.Size(84, 20);
            this.dateTimePicker3.TabIndex = 39;
            // 
            // label76
            // 
            this.label76.AutoSize = true;
            this.label76.Location = new System.Drawing.Point(188, 159);
            this.label76.Name = "label76";
            this.label76.Size = new System.Drawing.Size(62, 13);
            this.label76.TabIndex = 48;
            this.label76.Text = "Substitution";
            // 
            // textBox14
            // 
            this.textBox14.Location = new System.Drawing.Point(172, 136);
            this.textBox14.Name = "textBox14";
            this.textBox14.Size = new System.Drawing.Size(100, 20);
            this.textBox14.TabIndex = 45;
            // 
            // textBox15
            // 
            this.textBox15.Location = new System.Drawing.Point(126, 136);
            this.textBox15.Name = "textBox15";
            this.textBox15.Size = new System.Drawing.Size(40, 20);
            this.textBox15.TabIndex = 44;
            // 
            // textBox16
            // 
            this.textBox16.Location = new System.Drawing.Point(7, 58);
            this.textBox16.Name = "textBox16";
            this.textBox16.Size = new System.Drawing.Size(312, 20);
            this.textBox16.TabIndex = 29;
            // 
            // label77
            // 
            this.label77.AutoSize = true;
            this.label77.Location = new System.Drawing.Point(173, 120);
            this.label77.Name = "label77";
            this.label77.Size = new System.Drawing.Size(30, 13);
            this.label77.TabIndex = 40;
            this.label77.Text = "NDC";
            // 
            // textBox17
            // 
            this.textBox17.Location = new System.Drawing.Point(70, 97);
            this.textBox17.Name = "textBox17";
            this.textBox17.Size = new System.Drawing.Size(100, 20);
            this.textBox17.TabIndex = 34;
            // 
            // label78
            // 
            this.label78.AutoSize = true;
            this.label78.Location = new System.Drawing.Point(67, 81);
            this.label78.Name = "label78";
            this.label78.Size = new System.Drawing.Size(31, 13);
            this.label78.TabIndex = 31;
            this.label78.Text = "Units";
            // 
            // textBox18
            // 
            this.textBox18.Location = new System.Drawing.Point(176, 97);
            this.textBox18.Name = "textBox18";
            this.textBox18.Size = new System.Drawing.Size(144, 20);
            this.textBox18.TabIndex = 35;
            // 
            // label79
            // 
            this.label79.AutoSize = true;
            this.label79.Location = new System.Drawing.Point(173, 81);
            this.label79.Name = "label79";
            this.label79.Size = new System.Drawing.Size(70, 13);
            this.label79.TabIndex = 32;
            this.label79.Text = "Dosage Form";
            // 
            // textBox19
            // 
            this.textBox19.Location = new System.Drawing.Point(7, 97);
            this.textBox19.Name = "textBox19";
            this.textBox19.Size = new System.Drawing.Size(56, 20);
            this.textBox19.TabIndex = 33;
            // 
            // label80
            // 
            this.label80.AutoSize = true;
            this.label80.Location = new System.Drawing.Point(5, 81);
            this.label80.Name = "label80";
            this.label80.Size = new System.Drawing.Size(47, 13);
            this.label80.TabIndex = 30;
            this.label80.Text = "Strength";
            // 
            // label81
            // 
            this.label81.AutoSize = true;
            this.label81.Location = new System.Drawing.Point(5, 197);
            this.label81.Name = "label81";
            this.label81.Size = new System.Drawing.Size(30, 13);
            this.label81.TabIndex = 52;
            this.label81.Text = "Note";
            // 
            // label82
            // 
            this.label82.AutoSize = true;
            this.label82.Location = new System.Drawing.Point(6, 42);
            this.label82.Name = "label82";
            this.label82.Size = new System.Drawing.Size(22, 13);
            this.label82.TabIndex = 28;
            this.label82.Text = "Sig";
            // 
            // label83
            // 
            this.label83.AutoSize = true;
            this.label83.Location = new System.Drawing.Point(123, 120);
            this.label83.Name = "label83";
            this.label83.Size = new System.Drawing.Size(35, 13);
            this.label83.TabIndex = 38;
            this.label83.Text = "Refills";
            // 
            // label84
            // 
            this.label84.AutoSize = true;
            this.label84.Location = new System.Drawing.Point(98, 178);
            this.label84.Name = "label84";
            this.label84.Size = new System.Drawing.Size(68, 13);
            this.label84.TabIndex = 50;
            this.label84.Text = "Not Supplied";
            // 
            // dateTimePicker4
            // 
            this.dateTimePicker4.CustomFormat = "MM/dd/yyyy";
            this.dateTimePicker4.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dateTimePicker4.Location = new System.Drawing.Point(101, 174);
            this.dateTimePicker4.Name = "dateTimePicker4";
            this.dateTimePicker4.Size = new System.Drawing.Size(84, 20);
            this.dateTimePicker4.TabIndex = 42;
            // 
            // label85
            // 
            this.label85.AutoSize = true;
            this.label85.Location = new System.Drawing.Point(5, 178);
            this.label85.Name = "label85";
            this.label85.Size = new System.Drawing.Size(68, 13);
            this.label85.TabIndex = 49;
            this.label85.Text = "Not Supplied";
            // 
            // textBox20
            // 
            this.textBox20.Location = new System.Drawing.Point(7, 136);
            this.textBox20.Name = "textBox20";
            this.textBox20.Size = new System.Drawing.Size(43, 20);
            this.textBox20.TabIndex = 41;
            // 
            // textBox21
            // 
            this.textBox21.Location = new System.Drawing.Point(57, 136);
            this.textBox21.Name = "textBox21";
            this.textBox21.Size = new System.Drawing.Size(63, 20);
            this.textBox21.TabIndex = 43;
            // 
            // label86
            // 
            this.label86.AutoSize = true;
            this.label86.Location = new System.Drawing.Point(5, 120);
            this.label86.Name = "label86";
            this.label86.Size = new System.Drawing.Size(46, 13);
            this.label86.TabIndex = 36;
            this.label86.Text = "Quantity";
            // 
            // label87
            // 
            this.label87.AutoSize = true;
            this.label87.Location = new System.Drawing.Point(54, 120);
            this.label87.Name = "label87";
            this.label87.Size = new System.Drawing.Size(66, 13);
            this.label87.TabIndex = 37;
            this.label87.Text = "Days Supply";
            // 
            // label88
            // 
            this.label88.AutoSize = true;
            this.label88.Location = new System.Drawing.Point(5, 159);
            this.label88.Name = "label88";
            this.label88.Size = new System.Drawing.Size(68, 13);
            this.label88.TabIndex = 46;
            this.label88.Text = "Last Fill Date";
            // 
            // label89
            // 
            this.label89.AutoSize = true;
            this.label89.Location = new System.Drawing.Point(98, 159);
            this.label89.Name = "label89";
            this.label89.Size = new System.Drawing.Size(67, 13);
            this.label89.TabIndex = 47;
            this.label89.Text = "Written Date";
            // 
            // textBox22
            // 
            this.textBox22.Location = new System.Drawing.Point(7, 19);
            this.textBox22.Name = "textBox22";
            this.textBox22.Size = new System.Drawing.Size(312, 20);
            this.textBox22.TabIndex = 27;
            // 
            // label90
            // 
            this.label90.AutoSize = true;
            this.label90.Location = new System.Drawing.Point(6, 3);
            this.label90.Name = "label90";
            this.label90.Size = new System.Drawing.Size(59, 13);
            this.label90.TabIndex = 26;
            this.label90.Text = "Medication";
            // 
            // statusStrip1
            // 
            this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.lblIsValid});
            this.statusStrip1.Location = new System.Drawing.Point(0, 571);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new System.Drawing.Size(452, 22);
            this.statusStrip1.SizingGrip = false;
            this.statusStrip1.TabIndex = 2;
            this.statusStrip1.Text = "statusStrip1";
            // 
            // lblIsValid
            // 
            this.lblIsValid.AutoSize = false;
            this.lblIsValid.AutoToolTip = true;
            this.lblIsValid.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter;
            this.lblIsValid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.lblIsValid.IsLink = true;
            this.lblIsValid.Name = "lblIsValid";
            this.lblIsValid.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never;
            this.lblIsValid.Size = new System.Drawing.Size(437, 17);
            this.lblIsValid.Spring = true;
            this.lblIsValid.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblIsValid.Click += new System.EventHandler(this.lblIsValid_Click);
            // 
            // txtRelatesToMessageID
            // 
            this.txtRelatesToMessageID.Location = new System.Drawing.Point(13, 100);
            this.txtRelatesToMessageID.Name = "txtRelatesToMessageID";
            this.txtRelatesToMessageID.Size = new System.Drawing.Size(194, 20);
            this.txtRelatesToMessageID.TabIndex = 9;
            // 
            // label59
            // 
            this.label59.AutoSize = true;
            this.label59.Location = new System.Drawing.Point(10, 84);
            this.label59.Name = "label59";
            this.label59.Size = new System.Drawing.Size(119, 13);
            this.label59.TabIndex = 8;
            this.label59.Text = "Relates To Message ID";
            // 
            // frmRefillRequestDetails
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(452, 593);
            this.Controls.Add(this.statusStrip1);
            this.Controls.Add(this.cmdClose);
            this.Controls.Add(this.ngtabMain);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmRefillRequestDetails";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Refill Request Details";
            this.Load += new System.EventHandler(this.frmRefillRequestDetails_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmRefillRequestDetails_KeyDown);
            this.ngtabMain.ResumeLayout(false);
            this.tpPatient.ResumeLayout(false);
            this.tpPatient.PerformLayout();
            this.tpMedication.ResumeLayout(false);
            this.ngtabMedications.ResumeLayout(false);
            this.tpPrescribed.ResumeLayout(false);
            this.tpPrescribed.PerformLayout();
            this.tpDispensed.ResumeLayout(false);
            this.tpDispensed.PerformLayout();
            this.tpRequested.ResumeLayout(false);
            this.tpRequested.PerformLayout();
            this.tpPharmacy.ResumeLayout(false);
            this.tpPharmacy.PerformLayout();
            this.tpProvider.ResumeLayout(false);
            this.tpProvider.PerformLayout();
            this.tpSupervisor.ResumeLayout(false);
            this.tpSupervisor.PerformLayout();
            this.tpMisc.ResumeLayout(false);
            this.tpMisc.PerformLayout();
            this.fraRefillResponseDetails.ResumeLayout(false);
            this.fraRefillResponseDetails.PerformLayout();
            this.fraBenefitsCoordination.ResumeLayout(false);
            this.fraBenefitsCoordination.PerformLayout();
            this.tabPage1.ResumeLayout(false);
            this.tabPage1.PerformLayout();
            this.tabPage2.ResumeLayout(false);
            this.tabPage2.PerformLayout();
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion Windows Form Designer generated code
    }
}
