/*
 * Defines lookup tables of LANTETO codes, each a sealed LANTETOHashTable subclass that hands a
 * static flat string array to the base constructor. Each array alternates the two sides of a pair
 * and ends with a pair of empty strings; one side is an enum member's name from ToString, the
 * other is the code. Most tables put the name first and the code second, while HierarchicalLevels
 * and ReceiverEntityIdentifierCode put the code first. The enum numbers never reach the arrays;
 * only member names do.
 */
using System;

namespace GalraNo.LanteTo
{
	/// <summary>
	/// ReceiverEntityIdentifierCodes provides name value pairs for all the 
	/// Receiver Entity Identifier Codes as defined in the LANTETO Specification v8.0.
	/// </summary>
	internal sealed class ReceiverEntityIdentifierCodes : LANTETOHashTable
	{
		/// <summary>
		/// The static Values array is initialized before any instance constructor runs, so it is
		/// fully built when it is passed to the base here. Every new instance receives the same
		/// array reference.
		/// </summary>
		public ReceiverEntityIdentifierCodes():base(Values) {}
		
		/// <summary>
		/// Entries alternate member name then code, for example eReceiver_Provider followed by 1P.
		/// Renaming an enum member changes the string stored here, because ToString returns the
		/// member name. The closing pair of empty strings takes two slots like any other pair.
		/// </summary>
		private static string[] Values =
			new string[] {eReceiverEntityIdentifierCode.eReceiver_Provider.ToString(), "1P", 
							eReceiverEntityIdentifierCode.eReceiver_Third_Party_Administrator.ToString(), "2B",
							eReceiverEntityIdentifierCode.eReceiver_Employer.ToString(), "36",
							eReceiverEntityIdentifierCode.eReceiver_Hospital.ToString(), "80",
							eReceiverEntityIdentifierCode.eReceiver_Facility.ToString(), "FA",
							eReceiverEntityIdentifierCode.eReceiver_Gateway_Provider.ToString(), "GP",
							eReceiverEntityIdentifierCode.eReceiver_Plan_Sponsor.ToString(), "P5", 
							eReceiverEntityIdentifierCode.eReceiver_Payer.ToString(), "PR",
							string.Empty, string.Empty};

		/// <summary>
		/// Numbered 1 to 8 in the same order as the pairs in Values; for example, eReceiver_Payer =
		/// 8 is the last real pair, with code PR. Only the names reach Values, so renumbering would
		/// leave the table unchanged, but renaming would not.
		/// </summary>
		public enum eReceiverEntityIdentifierCode
		{
			eReceiver_Provider = 1,							/// <summary>Receiver_Provider (1P).</summary>
			eReceiver_Third_Party_Administrator = 2,		/// <summary>Receiver_Third_Party_Administrator (2B).</summary>
			eReceiver_Employer = 3,							/// <summary>eReceiver_Employer (36).</summary>
			eReceiver_Hospital = 4,							/// <summary>eReceiver_Hospital (80).</summary>
			eReceiver_Facility = 5,							/// <summary>eReceiver_Facility (FA).</summary>
			eReceiver_Gateway_Provider = 6,					/// <summary>eReceiver_Gateway_Provider (GP).</summary>
			eReceiver_Plan_Sponsor = 7,						/// <summary>eReceiver_Plan_Sponsor (P5).</summary>
			eReceiver_Payer = 8								/// <summary>Receiver_Payer (PR).</summary>
		}
	}

	/// <summary>
	/// EntityTypeQualifiers provides name value pairs for all the Entity
	/// Type Qualifiers as defined in the LANTETO Specification v8.0.
	/// </summary>
	internal sealed class EntityTypeQualifiers : LANTETOHashTable
	{
		/// <summary>
		/// Built the same way as the other tables: the static array, including its empty closing
		/// pair, goes to the base.
		/// </summary>
		public EntityTypeQualifiers():base(Values) {}
		
		/// <summary>
		/// Only two real pairs: ePerson with 1 and eNon_Person_Entity with 2. Here the codes happen
		/// to equal the enum numbers, which is not true of the other tables.
		/// </summary>
		private static string[] Values =
			new string[] {eEntityTypeQualifier.ePerson.ToString(), "1", 
							eEntityTypeQualifier.eNon_Person_Entity.ToString(), "2",
							string.Empty, string.Empty};

		public enum eEntityTypeQualifier
		{
			ePerson = 1,						/// <summary>Person (1)</summary>
			eNon_Person_Entity = 2				/// <summary>Non_Person_Entity (2).</summary>
		}
	}
	
	/// <summary>
	/// ReceiverIdentificationCodeQualifiers provides name value pairs for all the 
	/// Receiver Identification Code Qualifiers as defined in the LANTETO Specification v8.0.
	/// </summary>
	internal sealed class ReceiverIdentificationCodeQualifiers : LANTETOHashTable
	{
		public ReceiverIdentificationCodeQualifiers():base(Values) {}
		
		/// <summary>
		/// Seven pairs, name first and code second, for example eReceiver_Social_Security_Number
		/// with 34, followed by the empty closing pair.
		/// </summary>
		private static string[] Values =
			new string[] {eReceiverIdentificationCodeQualifier.eReceiver_Employers_Identification_Number.ToString(), "24",
							eReceiverIdentificationCodeQualifier.eReceiver_Social_Security_Number.ToString(), "34",
							eReceiverIdentificationCodeQualifier.eReceiver_Federal_Taxpayers_Identification_Number.ToString(), "FI",
							eReceiverIdentificationCodeQualifier.eReceiver_Payer_Identification.ToString(), "PI",
							eReceiverIdentificationCodeQualifier.eReceiver_Pharmacy_Processor_Number.ToString(), "PP",
							eReceiverIdentificationCodeQualifier.eReceiver_Service_Provider_Number.ToString(), "SV",
							eReceiverIdentificationCodeQualifier.eReceiver_Health_Care_Financing_Administration_National_Provider_Identifier.ToString(), "XX",
							string.Empty, string.Empty};

		/// <summary>
		/// Numbers 1 to 7 follow the order of the pairs in Values but are not the codes; for
		/// example, eReceiver_Payer_Identification is 4 while its code is PI.
		/// </summary>
		public enum eReceiverIdentificationCodeQualifier
		{
			eReceiver_Employers_Identification_Number = 1,											/// <summary>eReceiver_Employers_Identification_Number (24)</summary>
			eReceiver_Social_Security_Number = 2,													/// <summary>eReceiver_Social_Security_Number (34)</summary>
			eReceiver_Federal_Taxpayers_Identification_Number = 3,									/// <summary>eReceiver_Federal_Taxpayers_Identification_Number (FI)</summary>
			eReceiver_Payer_Identification = 4,														/// <summary>eReceiver_Payer_Identification (PI)</summary>
			eReceiver_Pharmacy_Processor_Number = 5,												/// <summary>eReceiver_Pharmacy_Processor_Number (PP)</summary>
			eReceiver_Service_Provider_Number = 6,													/// <summary>eReceiver_Service_Provider_Number (SV)</summary>
			eReceiver_Health_Care_Financing_Administration_National_Provider_Identifier = 7		/// <summary>eReceiver_Health_Care_Financing_Administration_National_Provider_Identifier (XX)</summary>
		}
	}
	
	/// <summary>
	/// ReceiverReferenceIdentificationQualifiers provides name value pairs for all the 
	/// Receiver Reference Identification Qualifiers as defined in the LANTETO Specification v8.0.
	/// </summary>
	internal sealed class ReceiverReferenceIdentificationQualifiers : LANTETOHashTable
	{
		/// <summary>
		/// Same construction as the tables above, over a fifteen-pair array.
		/// </summary>
		public ReceiverReferenceIdentificationQualifiers():base(Values) {}
		
		/// <summary>
		/// Codes are not all two characters, since the National Provider Identifier entry uses HPI.
		/// CT and SY also appear in the subscriber and dependent tables, which works because each
		/// table holds its own separate array.
		/// </summary>
		private static string[] Values =
			new string[] {eReceiverReferenceIdentificationQualifier.erState_License_Number.ToString(), "0B", 
							eReceiverReferenceIdentificationQualifier.erMedicate_Provider_Number.ToString(), "1C",
							eReceiverReferenceIdentificationQualifier.erMedicaid_Provider_Number.ToString(), "1D",
							eReceiverReferenceIdentificationQualifier.erFacility_ID_Number.ToString(), "1J",
							eReceiverReferenceIdentificationQualifier.erPersonal_Identification_Number.ToString(), "4A",
							eReceiverReferenceIdentificationQualifier.erContract_Number.ToString(), "CT",
							eReceiverReferenceIdentificationQualifier.erElectronic_Device_Pin_Number.ToString(), "EL",
							eReceiverReferenceIdentificationQualifier.erSubmitter_Identification_Number.ToString(), "EO",
							eReceiverReferenceIdentificationQualifier.erHealth_Care_Financing_Administration_National_Provider_Identifier.ToString(), "HPI",
							eReceiverReferenceIdentificationQualifier.erUser_Identification.ToString(), "JD",
							eReceiverReferenceIdentificationQualifier.erProvider_Plan_Network_Identification_Number.ToString(), "N5",
							eReceiverReferenceIdentificationQualifier.erFacility_Network_Identification_Number.ToString(), "N7",
							eReceiverReferenceIdentificationQualifier.erPrior_Identifier_Number.ToString(), "Q4",
							eReceiverReferenceIdentificationQualifier.erSocial_Security_Number.ToString(), "SY",
							eReceiverReferenceIdentificationQualifier.erFederal_Taxpayers_Identification_Number.ToString(), "TJ",
							string.Empty, string.Empty};

		/// <summary>
		/// Numbered 1 to 15 in the same order as the pairs in Values, so
		/// erHealth_Care_Financing_Administration_National_Provider_Identifier = 9 is the ninth
		/// pair, with code HPI.
		/// </summary>
		public enum eReceiverReferenceIdentificationQualifier
		{
			erState_License_Number = 1,													/// <summary>erState_License_Number (0B)</summary>
			erMedicate_Provider_Number = 2,												/// <summary>erMedicate_Provider_Number (1C)</summary>
			erMedicaid_Provider_Number = 3,												/// <summary>erMedicaid_Provider_Number (1D)</summary>
			erFacility_ID_Number = 4,													/// <summary>erFacility_ID_Number (1J)</summary>
			erPersonal_Identification_Number = 5,										/// <summary>erPersonal_Identification_Number (4A)</summary>
			erContract_Number = 6,														/// <summary>erContract_Number (CT)</summary>
			erElectronic_Device_Pin_Number = 7,											/// <summary>erElectronic_Device_Pin_Number (EL)</summary>
			erSubmitter_Identification_Number = 8,										/// <summary>erSubmitter_Identification_Number (EO)</summary>
			erHealth_Care_Financing_Administration_National_Provider_Identifier = 9,	/// <summary>erHealth_Care_Financing_Administration_National_Provider_Identifier (HPI)</summary>
			erUser_Identification = 10,													/// <summary>erUser_Identification (JD)</summary>
			erProvider_Plan_Network_Identification_Number = 11,							/// <summary>erProvider_Plan_Network_Identification_Number (N5)</summary>
			erFacility_Network_Identification_Number = 12,								/// <summary>erFacility_Network_Identification_Number (N7)</summary>
			erPrior_Identifier_Number = 13,												/// <summary>erPrior_Identifier_Number (Q4)</summary>
			erSocial_Security_Number = 14,												/// <summary>erSocial_Security_Number (SY)</summary>
			erFederal_Taxpayers_Identification_Number = 15								/// <summary>erFederal_Taxpayers_Identification_Number (TJ)</summary>
		}
	}
	
	/// <summary>
	/// Genders provides name value pairs for all the 
	/// Genders as defined in the LANTETO Specification v8.0.
	/// </summary>
	internal sealed class Genders : LANTETOHashTable
	{
		public Genders():base(Values) {}
		
		/// <summary>
		/// Pairs eFemale with F and eMale with M, then the empty closing pair.
		/// </summary>
		private static string[] Values =
			new string[] {eGender.eFemale.ToString(), "F", 
							eGender.eMale.ToString(), "M",
							string.Empty, string.Empty};

		/// <summary>
		/// The only enum here that starts at 0, so default(eGender) is eFemale. The numbers still
		/// play no part in the table.
		/// </summary>
		public enum eGender
		{
			eFemale = 0,				/// <summary>eFemale (F)</summary>
			eMale = 1					/// <summary>eMale (M)</summary>
		}
	}

	/// <summary>
	/// RelationshipToInsured provides name value pairs for all the 
	/// RelationshipToInsured as defined in the LANTETO Specification v8.0.
	/// </summary>
	internal sealed class RelationshipToInsured : LANTETOHashTable
	{
		public RelationshipToInsured():base(Values) {}
		
		/// <summary>
		/// Three pairs. The code for eSpouse is the two-character text 01, which is a different
		/// string from 1.
		/// </summary>
		private static string[] Values =
			new string[] {eRelationshipToInsured.eSpouse.ToString(), "01",
							eRelationshipToInsured.eChild.ToString(), "19",
							eRelationshipToInsured.eOther_Adult.ToString(), "34",
							string.Empty, string.Empty};

		/// <summary>
		/// Numbered 1 to 3 in pair order. eChild = 2 has code 19, so the numbers cannot stand in
		/// for the codes.
		/// </summary>
		public enum eRelationshipToInsured
		{
			eSpouse = 1,				/// <summary>eSpouse (01)</summary>
			eChild = 2,					/// <summary>eChild (19)</summary>
			eOther_Adult = 3			/// <summary>eOther_Adult (34)</summary>
		}
	}
	
	/// <summary>
	/// SubscriberReferenceIDQualifiers provides name value pairs for all the 
	/// SubscriberReferenceIDQualifiers as defined in the LANTETO Specification v8.0.
	/// </summary>
	internal sealed class SubscriberReferenceIDQualifiers : LANTETOHashTable
	{
		public SubscriberReferenceIDQualifiers():base(Values) {}
		
		/// <summary>
		/// Sixteen pairs. DependentReferenceIDQualifiers holds the same codes except 1W and 49.
		/// </summary>
		private static string[] Values =
			new string[] {sSubscriberReferenceIDQualifiers.eSubscriber_Plan_Number.ToString(), "18",
							sSubscriberReferenceIDQualifiers.eSubscriber_Group_Or_Policy_Number.ToString(), "1L",
							sSubscriberReferenceIDQualifiers.eSubscriber_Member_Identification_Number.ToString(), "1W",
							sSubscriberReferenceIDQualifiers.eSubscriber_Family_Unit_Number.ToString(), "49",
							sSubscriberReferenceIDQualifiers.eSubscriber_Group_Number.ToString(), "6P",
							sSubscriberReferenceIDQualifiers.eSubscriber_Employee_Identification_Number.ToString(), "A6",
							sSubscriberReferenceIDQualifiers.eSubscriber_Contract_Number.ToString(), "CT",
							sSubscriberReferenceIDQualifiers.eSubscriber_Medical_Record_Identification_Number.ToString(), "EA",
							sSubscriberReferenceIDQualifiers.eSubscriber_Patient_Account_Number.ToString(), "EJ",
							sSubscriberReferenceIDQualifiers.eSubscriber_Health_Insurance_Claim_Number.ToString(), "F6",
							sSubscriberReferenceIDQualifiers.eSubscriber_Identification_Card_Serial_Number.ToString(), "GH",
							sSubscriberReferenceIDQualifiers.eSubscriber_Identity_Card_Number.ToString(), "HJ",
							sSubscriberReferenceIDQualifiers.eSubscriber_Insurance_Policy_Number.ToString(), "IG",
							sSubscriberReferenceIDQualifiers.eSubscriber_Plan_Network_Identification_Number.ToString(), "N6",
							sSubscriberReferenceIDQualifiers.eSubscriber_Medicaid_Recipient_Identification_Number.ToString(), "NQ",
							sSubscriberReferenceIDQualifiers.eSubscriber_Social_Security_Number.ToString(), "SY",
							string.Empty, string.Empty};

		/// <summary>
		/// Numbers run 1 to 16 in the order of the pairs; for example, eSubscriber_Group_Number = 5
		/// goes with code 6P.
		/// </summary>
		public enum sSubscriberReferenceIDQualifiers
		{
			eSubscriber_Plan_Number = 1,							/// <summary>eSubscriber_Plan_Number (18)</summary>
			eSubscriber_Group_Or_Policy_Number = 2,					/// <summary>eSubscriber_Group_Or_Policy_Number (1L)</summary>
			eSubscriber_Member_Identification_Number = 3,			/// <summary>eSubscriber_Member_Identification_Number (1W)</summary>
			eSubscriber_Family_Unit_Number = 4,						/// <summary>eSubscriber_Family_Unit_Number (49)</summary>
			eSubscriber_Group_Number = 5,							/// <summary>eSubscriber_Group_Number (6P)</summary>
			eSubscriber_Employee_Identification_Number = 6,			/// <summary>eSubscriber_Employee_Identification_Number (A6)</summary>
			eSubscriber_Contract_Number = 7,						/// <summary>eSubscriber_Contract_Number (CT)</summary>
			eSubscriber_Medical_Record_Identification_Number = 8,	/// <summary>eSubscriber_Medical_Record_Identification_Number (EA)</summary>
			eSubscriber_Patient_Account_Number = 9,					/// <summary>eSubscriber_Patient_Account_Number (EJ)</summary>
			eSubscriber_Health_Insurance_Claim_Number = 10,			/// <summary>eSubscriber_Health_Insurance_Claim_Number (F6)</summary>
			eSubscriber_Identification_Card_Serial_Number = 11,		/// <summary>eSubscriber_Identification_Card_Serial_Number (GH)</summary>
			eSubscriber_Identity_Card_Number = 12,					/// <summary>eSubscriber_Identity_Card_Number (HJ)</summary>
			eSubscriber_Insurance_Policy_Number = 13,				/// <summary>eSubscriber_Insurance_Policy_Number (IG)</summary>
			eSubscriber_Plan_Network_Identification_Number = 14,	/// <summary>eSubscriber_Plan_Network_Identification_Number (N6)</summary>
			eSubscriber_Medicaid_Recipient_Identification_Number = 15,/// <summary>eSubscriber_Medicaid_Recipient_Identification_Number (NQ)</summary>
			eSubscriber_Social_Security_Number = 16					/// <summary>eSubscriber_Social_Security_Number (SY)</summary>
		}
	}
	
	/// <summary>
	/// DependentReferenceIDQualifiers provides name value pairs for all the 
	/// DependentReferenceIDQualifiers as defined in the LANTETO Specification v8.0.
	/// </summary>
	internal sealed class DependentReferenceIDQualifiers : LANTETOHashTable
	{
		/// <summary>
		/// Built like the subscriber table but from its own shorter array, so a change to one does
		/// not reach the other.
		/// </summary>
		public DependentReferenceIDQualifiers():base(Values) {}
		
		/// <summary>
		/// Fourteen pairs: the subscriber codes without 1W and 49, in the same relative order.
		/// </summary>
		private static string[] Values =
			new string[] {sDependentReferenceIDQualifiers.eDependent_Plan_Number.ToString(), "18",
							sDependentReferenceIDQualifiers.eDependent_Group_Or_Policy_Number.ToString(), "1L",
							sDependentReferenceIDQualifiers.eDependent_Group_Number.ToString(), "6P",
							sDependentReferenceIDQualifiers.eDependent_Employee_Identification_Number.ToString(), "A6",
							sDependentReferenceIDQualifiers.eDependent_Contract_Number.ToString(), "CT",
							sDependentReferenceIDQualifiers.eDependent_Medical_Record_Identification_Number.ToString(), "EA",
							sDependentReferenceIDQualifiers.eDependent_Patient_Account_Number.ToString(), "EJ",
							sDependentReferenceIDQualifiers.eDependent_Health_Insurance_Claim_Number.ToString(), "F6",
							sDependentReferenceIDQualifiers.eDependent_Identification_Card_Serial_Number.ToString(), "GH",
							sDependentReferenceIDQualifiers.eDependent_Identity_Card_Number.ToString(), "HJ",
							sDependentReferenceIDQualifiers.eDependent_Insurance_Policy_Number.ToString(), "IG",
							sDependentReferenceIDQualifiers.eDependent_Plan_Network_Identification_Number.ToString(), "N6",
							sDependentReferenceIDQualifiers.eDependent_Medicaid_Recipient_Identification_Number.ToString(), "NQ",
							sDependentReferenceIDQualifiers.eDependent_Social_Security_Number.ToString(), "SY",
							string.Empty, string.Empty};

		/// <summary>
		/// Because two codes are missing, the numbers drift from the subscriber enum.
		/// eDependent_Group_Number is 3 while eSubscriber_Group_Number is 5, both for code 6P, so
		/// values cannot be converted between the two enums by number.
		/// </summary>
		public enum sDependentReferenceIDQualifiers
		{
			eDependent_Plan_Number = 1,								/// <summary>eDependent_Plan_Number (18)</summary>
			eDependent_Group_Or_Policy_Number = 2,					/// <summary>eDependent_Group_Or_Policy_Number (1L)</summary>
			eDependent_Group_Number = 3,							/// <summary>eDependent_Group_Number (6P)</summary>
			eDependent_Employee_Identification_Number = 4,			/// <summary>eDependent_Employee_Identification_Number (A6)</summary>
			eDependent_Contract_Number = 5,							/// <summary>eDependent_Contract_Number (CT)</summary>
			eDependent_Medical_Record_Identification_Number = 6,	/// <summary>eDependent_Medical_Record_Identification_Number (EA)</summary>
			eDependent_Patient_Account_Number = 7,					/// <summary>eDependent_Patient_Account_Number (EJ)</summary>
			eDependent_Health_Insurance_Claim_Number = 8,			/// <summary>eDependent_Health_Insurance_Claim_Number (F6)</summary>
			eDependent_Identification_Card_Serial_Number = 9,		/// <summary>eDependent_Identification_Card_Serial_Number (GH)</summary>
			eDependent_Identity_Card_Number = 10,					/// <summary>eDependent_Identity_Card_Number (HJ)</summary>
			eDependent_Insurance_Policy_Number = 11,				/// <summary>eDependent_Insurance_Policy_Number (IG)</summary>
			eDependent_Plan_Network_Identification_Number = 12,		/// <summary>eDependent_Plan_Network_Identification_Number (N6)</summary>
			eDependent_Medicaid_Recipient_Identification_Number = 13,/// <summary>eDependent_Medicaid_Recipient_Identification_Number (NQ)</summary>
			eDependent_Social_Security_Number = 14					/// <summary>eDependent_Social_Security_Number (SY)</summary>
		}
	}
	
	/// <summary>
	/// HierarchicalLevels provides name value pairs for all the 
	/// HierarchicalLevels as defined in the LANTETO Specification v8.0.
	/// </summary>
	internal sealed class HierarchicalLevels : LANTETOHashTable
	{
		public HierarchicalLevels():base(Values) {}
		/// <summary>
		/// Reversed layout: the code comes first and the member name second, for example 19
		/// followed by LevelServiceProvider. The pairs run in code order from 19 to 23, not in enum
		/// order.
		/// </summary>
		private static string[] Values =
			new string[] {"19", HierarchicalLevelEnum.LevelServiceProvider.ToString(),
							"20", HierarchicalLevelEnum.LevelPayer.ToString(),
							"21", HierarchicalLevelEnum.LevelRequester.ToString(),
							"22", HierarchicalLevelEnum.LevelSubscriber.ToString(),
							"23", HierarchicalLevelEnum.levelDependent.ToString(),
							string.Empty, string.Empty};

		/// <summary>
		/// The numbers are independent of both the codes and the pair order. LevelServiceProvider
		/// is 5 yet comes first with code 19, and LevelPayer is 1 with code 20. The member
		/// levelDependent starts with a lower-case l, and that exact spelling is the string placed
		/// in Values.
		/// </summary>
		public enum HierarchicalLevelEnum
		{
			LevelPayer = 1,
			LevelRequester = 2,
			LevelSubscriber = 3,
			levelDependent = 4,
			LevelServiceProvider = 5
		}
	}

	/// <summary>
	/// ReceiverEntityIdentifierCode provides name value pairs for all the 
	/// Receiver Entity Identifier Codes as defined in the LANTETO Specification v8.0.
	/// </summary>
	internal sealed class ReceiverEntityIdentifierCode : LANTETOHashTable
	{
		public ReceiverEntityIdentifierCode():base(Values) {}
		
		/// <summary>
		/// The same eight pairs as ReceiverEntityIdentifierCodes, but code first and name second,
		/// for example 1P followed by eReceiver_Provider. A code added to one of these two tables
		/// is missing from the other unless it is added there too.
		/// </summary>
		private static string[] Values =
			new string[] {"1P", ReceiverEntityIdentifierCodeEnum.eReceiver_Provider.ToString(), 
							"2B", ReceiverEntityIdentifierCodeEnum.eReceiver_Third_Party_Administrator.ToString(),
							"36", ReceiverEntityIdentifierCodeEnum.eReceiver_Employer.ToString(),
							"80", ReceiverEntityIdentifierCodeEnum.eReceiver_Hospital.ToString(),
							"FA", ReceiverEntityIdentifierCodeEnum.eReceiver_Facility.ToString(),
							"GP", ReceiverEntityIdentifierCodeEnum.eReceiver_Gateway_Provider.ToString(),
							"P5", ReceiverEntityIdentifierCodeEnum.eReceiver_Plan_Sponsor.ToString(), 
							"PR", ReceiverEntityIdentifierCodeEnum.eReceiver_Payer.ToString(),
							string.Empty, string.Empty};

		/// <summary>
		/// A separate enum with the same member names and numbers as eReceiverEntityIdentifierCode,
		/// so ToString yields the same names. The two enum types are still distinct and need a cast
		/// to convert between them.
		/// </summary>
		public enum ReceiverEntityIdentifierCodeEnum
		{
			eReceiver_Provider = 1,							/// <summary>Receiver_Provider (1P).</summary>
			eReceiver_Third_Party_Administrator = 2,		/// <summary>Receiver_Third_Party_Administrator (2B).</summary>
			eReceiver_Employer = 3,							/// <summary>eReceiver_Employer (36).</summary>
			eReceiver_Hospital = 4,							/// <summary>eReceiver_Hospital (80).</summary>
			eReceiver_Facility = 5,							/// <summary>eReceiver_Facility (FA).</summary>
			eReceiver_Gateway_Provider = 6,					/// <summary>eReceiver_Gateway_Provider (GP).</summary>
			eReceiver_Plan_Sponsor = 7,						/// <summary>eReceiver_Plan_Sponsor (P5).</summary>
			eReceiver_Payer = 8								/// <summary>Receiver_Payer (PR).</summary>
		}
	}
}
