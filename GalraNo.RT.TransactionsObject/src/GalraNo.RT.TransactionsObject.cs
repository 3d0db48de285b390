/*
 * Holds data for several X12 segments and composites as plain string fields, and keeps a
 * collection of Clearinghouse items that can be searched by id. Each segment or composite class
 * starts every field as an empty string, exposes each field through a get/set property, and builds
 * its XML text from the current field values each time the getter runs. The XML getters visit the
 * fields in a fixed order and append one <TAG>value</TAG> element for each field that holds text.
 * The segment classes wrap those elements in a named outer element, while C003 and C001 return the
 * elements alone. DataElements hands the instance to the inherited RetrieveProperties, and each
 * class offers a parameterless constructor and one that takes a root parent.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Text;
namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Composite with eight string fields, exposed to COM with no generated class interface, so COM
	/// callers reach it only through iC003. Its XML output has no outer element of its own.
	/// </summary>
	[Serializable]
	[ComVisible(true)]
	[ClassInterface(ClassInterfaceType.None)]
	public class C003 : X12Item, iC003
	{
		/// <summary>
		/// Every field starts as string.Empty, and the setters store any value unchanged, null
		/// included. Because XML tests each field with IsNullOrEmpty, both null and empty fields
		/// are left out of the output.
		/// </summary>
		private string productServiceIdQualifier;

		private string productServiceId;

		private string procedureModifier1;

		private string procedureModifier2;

		private string procedureModifier3;

		private string procedureModifier4;

		private string description;

		private string productServiceId2;

		/// <summary>
		/// Rebuilt on every read from the current fields, in the order the fields are declared,
		/// with no caching. For example, a qualifier of "AB" and an id of "123", with all other
		/// fields empty, give
		/// "&lt;PRODUCT_SERVICE_ID_QUALIFIER&gt;AB&lt;/PRODUCT_SERVICE_ID_QUALIFIER&gt;&lt;PRODUCT_SERVICE_ID&gt;123&lt;/PRODUCT_SERVICE_ID&gt;".
		/// No wrapping element is added, so whatever places this fragment in a larger document must
		/// supply one.
		/// </summary>
		public override string XML
		{
			get
			{
				// Starting from an empty builder means an instance with no filled fields returns
				// "" rather than an empty element.
				StringBuilder stringBuilder = new StringBuilder("");
				if (!string.IsNullOrEmpty(this.productServiceIdQualifier))
				{
					// The {0} placeholder fills both the opening and the closing tag, so each
					// element's tags always match. The value goes in through {1} exactly as
					// stored.
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "PRODUCT_SERVICE_ID_QUALIFIER", this.productServiceIdQualifier);
				}
				if (!string.IsNullOrEmpty(this.productServiceId))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "PRODUCT_SERVICE_ID", this.productServiceId);
				}
				if (!string.IsNullOrEmpty(this.procedureModifier1))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "PROCEDURE_MODIFIER1", this.procedureModifier1);
				}
				if (!string.IsNullOrEmpty(this.procedureModifier2))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "PROCEDURE_MODIFIER2", this.procedureModifier2);
				}
				if (!string.IsNullOrEmpty(this.procedureModifier3))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "PROCEDURE_MODIFIER3", this.procedureModifier3);
				}
				if (!string.IsNullOrEmpty(this.procedureModifier4))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "PROCEDURE_MODIFIER4", this.procedureModifier4);
				}
				if (!string.IsNullOrEmpty(this.description))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "DESCRIPTION", this.description);
				}
				if (!string.IsNullOrEmpty(this.productServiceId2))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "PRODUCT_SERVICE_ID2", this.productServiceId2);
				}
				return stringBuilder.ToString();
			}
		}

		/// <summary>
		/// Each read calls the inherited RetrieveProperties with this instance and returns its
		/// list. The contents and order of that list come from the base class, not from anything
		/// declared here.
		/// </summary>
		public List<string> DataElements
		{
			get
			{
				return this.RetrieveProperties(this);
			}
		}

		/// <summary>
		/// Puts every field into the empty state, so a new instance renders as "" until a setter is
		/// called.
		/// </summary>
		public C003()
		{
			this.productServiceIdQualifier = string.Empty;
			this.productServiceId = string.Empty;
			this.procedureModifier1 = string.Empty;
			this.procedureModifier2 = string.Empty;
			this.procedureModifier3 = string.Empty;
			this.procedureModifier4 = string.Empty;
			this.description = string.Empty;
			this.productServiceId2 = string.Empty;
		}

		public string ProductServiceIdQualifier
		{
			get
			{
				return this.productServiceIdQualifier;
			}
			set
			{
				this.productServiceIdQualifier = value;
			}
		}

		public string ProductServiceId
		{
			get
			{
				return this.productServiceId;
			}
			set
			{
				this.productServiceId = value;
			}
		}

		public string ProcedureModifier1
		{
			get
			{
				return this.procedureModifier1;
			}
			set
			{
				this.procedureModifier1 = value;
			}
		}

		public string ProcedureModifier2
		{
			get
			{
				return this.procedureModifier2;
			}
			set
			{
				this.procedureModifier2 = value;
			}
		}

		public string ProcedureModifier3
		{
			get
			{
				return this.procedureModifier3;
			}
			set
			{
				this.procedureModifier3 = value;
			}
		}

		public string ProcedureModifier4
		{
			get
			{
				return this.procedureModifier4;
			}
			set
			{
				this.procedureModifier4 = value;
			}
		}

		public string Description
		{
			get
			{
				return this.description;
			}
			set
			{
				this.description = value;
			}
		}

		public string ProductServiceId2
		{
			get
			{
				return this.productServiceId2;
			}
			set
			{
				this.productServiceId2 = value;
			}
		}

		/// <summary>
		/// The root parent goes to the base constructor first. The same empty-field state as the
		/// parameterless constructor is then set up.
		/// </summary>
		public C003(iX12item rootParent) : base(rootParent)
		{
			// Assigns RootParent again, after the base constructor has already received the same
			// value.
			base.RootParent = rootParent;
			this.productServiceIdQualifier = string.Empty;
			this.productServiceId = string.Empty;
			this.procedureModifier1 = string.Empty;
			this.procedureModifier2 = string.Empty;
			this.procedureModifier3 = string.Empty;
			this.procedureModifier4 = string.Empty;
			this.description = string.Empty;
			this.productServiceId2 = string.Empty;
		}
	}
	/// <summary>
	/// Composite holding five groups of three fields: a unit code, an exponent and a multiplier.
	/// The suffixes 1 to 5 number the groups. As with C003, XML returns bare elements with no outer
	/// tag.
	/// </summary>
	[Serializable]
	[ComVisible(true)]
	[ClassInterface(ClassInterfaceType.None)]
	public class C001 : X12Item, iC001
	{
		/// <summary>
		/// All fifteen fields are strings, so exponents and multipliers are kept as text and are
		/// never parsed or checked as numbers.
		/// </summary>
		private string unitOrBasisForMeasurementCode1;

		private string exponent1;

		private string multiplier1;

		private string unitOrBasisForMeasurementCode2;

		private string exponent2;

		private string multiplier2;

		private string unitOrBasisForMeasurementCode3;

		private string exponent3;

		private string multiplier3;

		private string unitOrBasisForMeasurementCode4;

		private string exponent4;

		private string multiplier4;

		private string unitOrBasisForMeasurementCode5;

		private string exponent5;

		private string multiplier5;

		/// <summary>
		/// Emits group 1 completely, then group 2, and so on, each in the order unit code,
		/// exponent, multiplier. For example, if only Exponent2 = "3" is set, the result is
		/// "&lt;EXPONENT2&gt;3&lt;/EXPONENT2&gt;". The tag names carry the group number, so a
		/// skipped earlier group does not shift the numbering of later ones.
		/// </summary>
		public override string XML
		{
			get
			{
				StringBuilder stringBuilder = new StringBuilder("");
				// Each field is tested on its own, so a group can appear partly filled. An
				// exponent can be written without its unit code.
				if (!string.IsNullOrEmpty(this.unitOrBasisForMeasurementCode1))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "UNIT_OR_BASIS_FOR_MEASUREMENT_CODE1", this.unitOrBasisForMeasurementCode1);
				}
				if (!string.IsNullOrEmpty(this.exponent1))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "EXPONENT1", this.exponent1);
				}
				if (!string.IsNullOrEmpty(this.multiplier1))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "MULTIPLIER1", this.multiplier1);
				}
				if (!string.IsNullOrEmpty(this.unitOrBasisForMeasurementCode2))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "UNIT_OR_BASIS_FOR_MEASUREMENT_CODE2", this.unitOrBasisForMeasurementCode2);
				}
				if (!string.IsNullOrEmpty(this.exponent2))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "EXPONENT2", this.exponent2);
				}
				if (!string.IsNullOrEmpty(this.multiplier2))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "MULTIPLIER2", this.multiplier2);
				}
				if (!string.IsNullOrEmpty(this.unitOrBasisForMeasurementCode3))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "UNIT_OR_BASIS_FOR_MEASUREMENT_CODE3", this.unitOrBasisForMeasurementCode3);
				}
				if (!string.IsNullOrEmpty(this.exponent3))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "EXPONENT3", this.exponent3);
				}
				if (!string.IsNullOrEmpty(this.multiplier3))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "MULTIPLIER3", this.multiplier3);
				}
				if (!string.IsNullOrEmpty(this.unitOrBasisForMeasurementCode4))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "UNIT_OR_BASIS_FOR_MEASUREMENT_CODE4", this.unitOrBasisForMeasurementCode4);
				}
				if (!string.IsNullOrEmpty(this.exponent4))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "EXPONENT4", this.exponent4);
				}
				if (!string.IsNullOrEmpty(this.multiplier4))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "MULTIPLIER4", this.multiplier4);
				}
				if (!string.IsNullOrEmpty(this.unitOrBasisForMeasurementCode5))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "UNIT_OR_BASIS_FOR_MEASUREMENT_CODE5", this.unitOrBasisForMeasurementCode5);
				}
				if (!string.IsNullOrEmpty(this.exponent5))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "EXPONENT5", this.exponent5);
				}
				if (!string.IsNullOrEmpty(this.multiplier5))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "MULTIPLIER5", this.multiplier5);
				}
				return stringBuilder.ToString();
			}
		}

		public List<string> DataElements
		{
			get
			{
				return this.RetrieveProperties(this);
			}
		}

		/// <summary>
		/// The fifteen properties below are plain pass-throughs to their fields, with no
		/// validation, trimming or change notification.
		/// </summary>
		public string UnitOrBasisForMeasurementCode1
		{
			get
			{
				return this.unitOrBasisForMeasurementCode1;
			}
			set
			{
				this.unitOrBasisForMeasurementCode1 = value;
			}
		}

		public string Exponent1
		{
			get
			{
				return this.exponent1;
			}
			set
			{
				this.exponent1 = value;
			}
		}

		public string Multiplier1
		{
			get
			{
				return this.multiplier1;
			}
			set
			{
				this.multiplier1 = value;
			}
		}

		public string UnitOrBasisForMeasurementCode2
		{
			get
			{
				return this.unitOrBasisForMeasurementCode2;
			}
			set
			{
				this.unitOrBasisForMeasurementCode2 = value;
			}
		}

		public string Exponent2
		{
			get
			{
				return this.exponent2;
			}
			set
			{
				this.exponent2 = value;
			}
		}

		public string Multiplier2
		{
			get
			{
				return this.multiplier2;
			}
			set
			{
				this.multiplier2 = value;
			}
		}

		public string UnitOrBasisForMeasurementCode3
		{
			get
			{
				return this.unitOrBasisForMeasurementCode3;
			}
			set
			{
				this.unitOrBasisForMeasurementCode3 = value;
			}
		}

		public string Exponent3
		{
			get
			{
				return this.exponent3;
			}
			set
			{
				this.exponent3 = value;
			}
		}

		public string Multiplier3
		{
			get
			{
				return this.multiplier3;
			}
			set
			{
				this.multiplier3 = value;
			}
		}

		public string UnitOrBasisForMeasurementCode4
		{
			get
			{
				return this.unitOrBasisForMeasurementCode4;
			}
			set
			{
				this.unitOrBasisForMeasurementCode4 = value;
			}
		}

		public string Exponent4
		{
			get
			{
				return this.exponent4;
			}
			set
			{
				this.exponent4 = value;
			}
		}

		public string Multiplier4
		{
			get
			{
				return this.multiplier4;
			}
			set
			{
				this.multiplier4 = value;
			}
		}

		public string UnitOrBasisForMeasurementCode5
		{
			get
			{
				return this.unitOrBasisForMeasurementCode5;
			}
			set
			{
				this.unitOrBasisForMeasurementCode5 = value;
			}
		}

		public string Exponent5
		{
			get
			{
				return this.exponent5;
			}
			set
			{
				this.exponent5 = value;
			}
		}

		public string Multiplier5
		{
			get
			{
				return this.multiplier5;
			}
			set
			{
				this.multiplier5 = value;
			}
		}

		/// <summary>
		/// All fifteen fields start empty, so an untouched instance renders as "".
		/// </summary>
		public C001()
		{
			this.unitOrBasisForMeasurementCode1 = string.Empty;
			this.exponent1 = string.Empty;
			this.multiplier1 = string.Empty;
			this.unitOrBasisForMeasurementCode2 = string.Empty;
			this.exponent2 = string.Empty;
			this.multiplier2 = string.Empty;
			this.unitOrBasisForMeasurementCode3 = string.Empty;
			this.exponent3 = string.Empty;
			this.multiplier3 = string.Empty;
			this.unitOrBasisForMeasurementCode4 = string.Empty;
			this.exponent4 = string.Empty;
			this.multiplier4 = string.Empty;
			this.unitOrBasisForMeasurementCode5 = string.Empty;
			this.exponent5 = string.Empty;
			this.multiplier5 = string.Empty;
		}

		/// <summary>
		/// Same empty start as the parameterless constructor, with the root parent passed to the
		/// base constructor and also assigned to RootParent.
		/// </summary>
		public C001(iX12item rootParent) : base(rootParent)
		{
			base.RootParent = rootParent;
			this.unitOrBasisForMeasurementCode1 = string.Empty;
			this.exponent1 = string.Empty;
			this.multiplier1 = string.Empty;
			this.unitOrBasisForMeasurementCode2 = string.Empty;
			this.exponent2 = string.Empty;
			this.multiplier2 = string.Empty;
			this.unitOrBasisForMeasurementCode3 = string.Empty;
			this.exponent3 = string.Empty;
			this.multiplier3 = string.Empty;
			this.unitOrBasisForMeasurementCode4 = string.Empty;
			this.exponent4 = string.Empty;
			this.multiplier4 = string.Empty;
			this.unitOrBasisForMeasurementCode5 = string.Empty;
			this.exponent5 = string.Empty;
			this.multiplier5 = string.Empty;
		}
	}
	/// <summary>
	/// Segment with six string fields. Its XML is always wrapped in a
	/// BEGINNING_OF_HIERARCHICAL_TRANSACTION element.
	/// </summary>
	[Serializable]
	[ComVisible(true)]
	[ClassInterface(ClassInterfaceType.None)]
	public class BHT : X12Item, iBHT
	{
		private string hierarchicalStructureCode;

		private string transactionSetPurposeCode;

		private string referenceIdentification;

		/// <summary>
		/// The date and time are kept as text, exactly as set. No format is checked or applied
		/// anywhere in this class.
		/// </summary>
		private string transactionDate;

		private string transactionTime;

		private string transactionTypeCode;

		/// <summary>
		/// The opening tag is written before any field is checked, so an instance with no filled
		/// fields still returns
		/// "&lt;BEGINNING_OF_HIERARCHICAL_TRANSACTION&gt;&lt;/BEGINNING_OF_HIERARCHICAL_TRANSACTION&gt;".
		/// Child elements follow declaration order, and only non-empty fields appear.
		/// </summary>
		public override string XML
		{
			get
			{
				StringBuilder stringBuilder = new StringBuilder("<BEGINNING_OF_HIERARCHICAL_TRANSACTION>");
				if (!string.IsNullOrEmpty(this.hierarchicalStructureCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "HIERARCHICAL_STRUCTURE_CODE", this.hierarchicalStructureCode);
				}
				if (!string.IsNullOrEmpty(this.transactionSetPurposeCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_SET_PURPOSE_CODE", this.transactionSetPurposeCode);
				}
				if (!string.IsNullOrEmpty(this.referenceIdentification))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "REFERENCE_IDENTIFICATION", this.referenceIdentification);
				}
				if (!string.IsNullOrEmpty(this.transactionDate))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_DATE", this.transactionDate);
				}
				if (!string.IsNullOrEmpty(this.transactionTime))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_TIME", this.transactionTime);
				}
				if (!string.IsNullOrEmpty(this.transactionTypeCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_TYPE_CODE", this.transactionTypeCode);
				}
				// Runs only after every field check has finished, so the closing tag always comes
				// last, even when no child was appended.
				stringBuilder.Append("</BEGINNING_OF_HIERARCHICAL_TRANSACTION>");
				return stringBuilder.ToString();
			}
		}

		public List<string> DataElements
		{
			get
			{
				return this.RetrieveProperties(this);
			}
		}

		public string HierarchicalStructureCode
		{
			get
			{
				return this.hierarchicalStructureCode;
			}
			set
			{
				this.hierarchicalStructureCode = value;
			}
		}

		public string TransactionSetPurposeCode
		{
			get
			{
				return this.transactionSetPurposeCode;
			}
			set
			{
				this.transactionSetPurposeCode = value;
			}
		}

		public string ReferenceIdentification
		{
			get
			{
				return this.referenceIdentification;
			}
			set
			{
				this.referenceIdentification = value;
			}
		}

		public string TransactionDate
		{
			get
			{
				return this.transactionDate;
			}
			set
			{
				this.transactionDate = value;
			}
		}

		public string TransactionTime
		{
			get
			{
				return this.transactionTime;
			}
			set
			{
				this.transactionTime = value;
			}
		}

		public string TransactionTypeCode
		{
			get
			{
				return this.transactionTypeCode;
			}
			set
			{
				this.transactionTypeCode = value;
			}
		}

		public BHT()
		{
			this.hierarchicalStructureCode = string.Empty;
			this.transactionSetPurposeCode = string.Empty;
			this.referenceIdentification = string.Empty;
			this.transactionDate = string.Empty;
			this.transactionTime = string.Empty;
			this.transactionTypeCode = string.Empty;
		}

		/// <summary>
		/// Passes the root parent on, sets RootParent, and clears all six fields.
		/// </summary>
		public BHT(iX12item rootParent) : base(rootParent)
		{
			base.RootParent = rootParent;
			this.hierarchicalStructureCode = string.Empty;
			this.transactionSetPurposeCode = string.Empty;
			this.referenceIdentification = string.Empty;
			this.transactionDate = string.Empty;
			this.transactionTime = string.Empty;
			this.transactionTypeCode = string.Empty;
		}
	}
	/// <summary>
	/// Segment with eight string fields, wrapped in a TRANSACTION_SET_BEGINNING_SEGMENT element
	/// when rendered.
	/// </summary>
	[Serializable]
	[ComVisible(true)]
	[ClassInterface(ClassInterfaceType.None)]
	public class BGN : X12Item, iBGN
	{
		private string transactionSetPurposeCode;

		private string transactionSetIdentifierCode;

		private string transactionSetCreationDate;

		private string transactionSetCreationTime;

		private string timeZoneCode;

		private string priorTransactionSetIdentifierCode;

		private string actionCode;

		private string securityLevelCode;

		/// <summary>
		/// Same pattern as BHT: the outer tag is always written, then one child for each non-empty
		/// field in declaration order. For example, with only ActionCode = "X" set, the output is
		/// "&lt;TRANSACTION_SET_BEGINNING_SEGMENT&gt;&lt;ACTION_CODE&gt;X&lt;/ACTION_CODE&gt;&lt;/TRANSACTION_SET_BEGINNING_SEGMENT&gt;".
		/// </summary>
		public override string XML
		{
			get
			{
				StringBuilder stringBuilder = new StringBuilder("<TRANSACTION_SET_BEGINNING_SEGMENT>");
				if (!string.IsNullOrEmpty(this.transactionSetPurposeCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_SET_PURPOSE_CODE", this.transactionSetPurposeCode);
				}
				if (!string.IsNullOrEmpty(this.transactionSetIdentifierCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_SET_IDENTIFIER_CODE", this.transactionSetIdentifierCode);
				}
				if (!string.IsNullOrEmpty(this.transactionSetCreationDate))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_SET_CREATION_DATE", this.transactionSetCreationDate);
				}
				if (!string.IsNullOrEmpty(this.transactionSetCreationTime))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_SET_CREATION_TIME", this.transactionSetCreationTime);
				}
				if (!string.IsNullOrEmpty(this.timeZoneCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "TIME_ZONE_CODE", this.timeZoneCode);
				}
				if (!string.IsNullOrEmpty(this.priorTransactionSetIdentifierCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "PRIOR_TRANSACTION_SET_IDENTIFIER_CODE", this.priorTransactionSetIdentifierCode);
				}
				if (!string.IsNullOrEmpty(this.actionCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "ACTION_CODE", this.actionCode);
				}
				if (!string.IsNullOrEmpty(this.securityLevelCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "SECURITY_LEVEL_CODE", this.securityLevelCode);
				}
				// Closes the wrapper unconditionally, so the result is always one balanced outer
				// element.
				stringBuilder.Append("</TRANSACTION_SET_BEGINNING_SEGMENT>");
				return stringBuilder.ToString();
			}
		}

		public List<string> DataElements
		{
			get
			{
				return this.RetrieveProperties(this);
			}
		}

		public string TransactionSetPurposeCode
		{
			get
			{
				return this.transactionSetPurposeCode;
			}
			set
			{
				this.transactionSetPurposeCode = value;
			}
		}

		public string TransactionSetIdentifierCode
		{
			get
			{
				return this.transactionSetIdentifierCode;
			}
			set
			{
				this.transactionSetIdentifierCode = value;
			}
		}

		public string TransactionSetCreationDate
		{
			get
			{
				return this.transactionSetCreationDate;
			}
			set
			{
				this.transactionSetCreationDate = value;
			}
		}

		public string TransactionSetCreationTime
		{
			get
			{
				return this.transactionSetCreationTime;
			}
			set
			{
				this.transactionSetCreationTime = value;
			}
		}

		public string TimeZoneCode
		{
			get
			{
				return this.timeZoneCode;
			}
			set
			{
				this.timeZoneCode = value;
			}
		}

		public string PriorTransactionSetIdentifierCode
		{
			get
			{
				return this.priorTransactionSetIdentifierCode;
			}
			set
			{
				this.priorTransactionSetIdentifierCode = value;
			}
		}

		public string ActionCode
		{
			get
			{
				return this.actionCode;
			}
			set
			{
				this.actionCode = value;
			}
		}

		public string SecurityLevelCode
		{
			get
			{
				return this.securityLevelCode;
			}
			set
			{
				this.securityLevelCode = value;
			}
		}

		public BGN()
		{
			this.transactionSetPurposeCode = string.Empty;
			this.transactionSetIdentifierCode = string.Empty;
			this.transactionSetCreationDate = string.Empty;
			this.transactionSetCreationTime = string.Empty;
			this.timeZoneCode = string.Empty;
			this.priorTransactionSetIdentifierCode = string.Empty;
			this.actionCode = string.Empty;
			this.securityLevelCode = string.Empty;
		}

		/// <summary>
		/// Passes the root parent on, assigns it to RootParent, and sets every field to empty.
		/// </summary>
		public BGN(iX12item rootParent) : base(rootParent)
		{
			base.RootParent = rootParent;
			this.transactionSetPurposeCode = string.Empty;
			this.transactionSetIdentifierCode = string.Empty;
			this.transactionSetCreationDate = string.Empty;
			this.transactionSetCreationTime = string.Empty;
			this.timeZoneCode = string.Empty;
			this.priorTransactionSetIdentifierCode = string.Empty;
			this.actionCode = string.Empty;
			this.securityLevelCode = string.Empty;
		}
	}
	/// <summary>
	/// Segment with three fields, rendered inside a MONETARY_AMOUNT element.
	/// </summary>
	[Serializable]
	[ComVisible(true)]
	[ClassInterface(ClassInterfaceType.None)]
	public class AMT : X12Item, iAMT
	{
		private string qualifier;

		/// <summary>
		/// Backs the public Value property. Its XML tag is VALUE, not a name built from the field
		/// name.
		/// </summary>
		private string amountValue;

		private string creditDebitFlagCode;

		/// <summary>
		/// Builds the text by string concatenation instead of a StringBuilder, which produces the
		/// same kind of output for these three fields. For example, Qualifier = "A" and Value =
		/// "10" give
		/// "&lt;MONETARY_AMOUNT&gt;&lt;QUALIFIER&gt;A&lt;/QUALIFIER&gt;&lt;VALUE&gt;10&lt;/VALUE&gt;&lt;/MONETARY_AMOUNT&gt;".
		/// </summary>
		public override string XML
		{
			get
			{
				string text = "<MONETARY_AMOUNT>";
				// The test reads .Length instead of calling IsNullOrEmpty, so the fields must not
				// be null when XML is read. A null set through a setter makes this line throw
				// NullReferenceException.
				if (this.qualifier.Length != 0)
				{
					text = text + "<QUALIFIER>" + this.qualifier + "</QUALIFIER>";
				}
				if (this.amountValue.Length != 0)
				{
					text = text + "<VALUE>" + this.amountValue + "</VALUE>";
				}
				if (this.creditDebitFlagCode.Length != 0)
				{
					text = text + "<CREDIT_DEBIT_FLAG_CODE>" + this.creditDebitFlagCode + "</CREDIT_DEBIT_FLAG_CODE>";
				}
				return text + "</MONETARY_AMOUNT>";
			}
		}

		public List<string> DataElements
		{
			get
			{
				return this.RetrieveProperties(this);
			}
		}

		public string Qualifier
		{
			get
			{
				return this.qualifier;
			}
			set
			{
				this.qualifier = value;
			}
		}

		/// <summary>
		/// The property name Value is mapped onto the amountValue field.
		/// </summary>
		public string Value
		{
			get
			{
				return this.amountValue;
			}
			set
			{
				this.amountValue = value;
			}
		}

		public string CreditDebitFlagCode
		{
			get
			{
				return this.creditDebitFlagCode;
			}
			set
			{
				this.creditDebitFlagCode = value;
			}
		}

		public AMT()
		{
			this.qualifier = string.Empty;
			this.amountValue = string.Empty;
			this.creditDebitFlagCode = string.Empty;
		}

		/// <summary>
		/// Sets RootParent after the base constructor and starts all three fields empty, which
		/// satisfies the non-null requirement of XML.
		/// </summary>
		public AMT(iX12item rootParent) : base(rootParent)
		{
			base.RootParent = rootParent;
			this.qualifier = string.Empty;
			this.amountValue = string.Empty;
			this.creditDebitFlagCode = string.Empty;
		}
	}
	/// <summary>
	/// Segment with nine string fields, wrapped in an ACCOUNT_IDENTIFICATION element when rendered.
	/// </summary>
	[Serializable]
	[ComVisible(true)]
	[ClassInterface(ClassInterfaceType.None)]
	public class ACT : X12Item, iACT
	{
		private string accountNumber;

		private string name;

		private string identificationCodeQualifier;

		private string identificationCode;

		private string associatedAccountNumberQualifier;

		private string associatedAccountNumber;

		private string description;

		private string paymentMethodCode;

		private string benefitStatusCode;

		/// <summary>
		/// Writes the outer tag, then one element for each non-empty field in declaration order,
		/// then the closing tag. A fully empty instance gives
		/// "&lt;ACCOUNT_IDENTIFICATION&gt;&lt;/ACCOUNT_IDENTIFICATION&gt;".
		/// </summary>
		public override string XML
		{
			get
			{
				StringBuilder stringBuilder = new StringBuilder("<ACCOUNT_IDENTIFICATION>");
				if (!string.IsNullOrEmpty(this.accountNumber))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "ACCOUNT_NUMBER", this.accountNumber);
				}
				if (!string.IsNullOrEmpty(this.name))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "NAME", this.name);
				}
				if (!string.IsNullOrEmpty(this.identificationCodeQualifier))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "IDENTIFICATION_CODE_QUALIFIER", this.identificationCodeQualifier);
				}
				if (!string.IsNullOrEmpty(this.identificationCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "IDENTIFICATION_CODE", this.identificationCode);
				}
				if (!string.IsNullOrEmpty(this.associatedAccountNumberQualifier))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "ASSOCIATED_ACCOUNT_NUMBER_QUALIFIER", this.associatedAccountNumberQualifier);
				}
				if (!string.IsNullOrEmpty(this.associatedAccountNumber))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "ASSOCIATED_ACCOUNT_NUMBER", this.associatedAccountNumber);
				}
				if (!string.IsNullOrEmpty(this.description))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "DESCRIPTION", this.description);
				}
				if (!string.IsNullOrEmpty(this.paymentMethodCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "PAYMENT_METHOD_CODE", this.paymentMethodCode);
				}
				if (!string.IsNullOrEmpty(this.benefitStatusCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "BENEFIT_STATUS_CODE", this.benefitStatusCode);
				}
				stringBuilder.Append("</ACCOUNT_IDENTIFICATION>");
				return stringBuilder.ToString();
			}
		}

		public List<string> DataElements
		{
			get
			{
				return this.RetrieveProperties(this);
			}
		}

		public string AccountNumber
		{
			get
			{
				return this.accountNumber;
			}
			set
			{
				this.accountNumber = value;
			}
		}

		public string Name
		{
			get
			{
				return this.name;
			}
			set
			{
				this.name = value;
			}
		}

		public string IdentificationCodeQualifier
		{
			get
			{
				return this.identificationCodeQualifier;
			}
			set
			{
				this.identificationCodeQualifier = value;
			}
		}

		public string IdentificationCode
		{
			get
			{
				return this.identificationCode;
			}
			set
			{
				this.identificationCode = value;
			}
		}

		public string AssociatedAccountNumberQualifier
		{
			get
			{
				return this.associatedAccountNumberQualifier;
			}
			set
			{
				this.associatedAccountNumberQualifier = value;
			}
		}

		public string AssociatedAccountNumber
		{
			get
			{
				return this.associatedAccountNumber;
			}
			set
			{
				this.associatedAccountNumber = value;
			}
		}

		public string Description
		{
			get
			{
				return this.description;
			}
			set
			{
				this.description = value;
			}
		}

		public string PaymentMethodCode
		{
			get
			{
				return this.paymentMethodCode;
			}
			set
			{
				this.paymentMethodCode = value;
			}
		}

		public string BenefitStatusCode
		{
			get
			{
				return this.benefitStatusCode;
			}
			set
			{
				this.benefitStatusCode = value;
			}
		}

		public ACT()
		{
			this.accountNumber = string.Empty;
			this.name = string.Empty;
			this.identificationCodeQualifier = string.Empty;
			this.identificationCode = string.Empty;
			this.associatedAccountNumberQualifier = string.Empty;
			this.associatedAccountNumber = string.Empty;
			this.description = string.Empty;
			this.paymentMethodCode = string.Empty;
			this.benefitStatusCode = string.Empty;
		}

		/// <summary>
		/// Same empty start as the parameterless constructor, with the root parent passed to the
		/// base constructor and assigned to RootParent.
		/// </summary>
		public ACT(iX12item rootParent) : base(rootParent)
		{
			base.RootParent = rootParent;
			this.accountNumber = string.Empty;
			this.name = string.Empty;
			this.identificationCodeQualifier = string.Empty;
			this.identificationCode = string.Empty;
			this.associatedAccountNumberQualifier = string.Empty;
			this.associatedAccountNumber = string.Empty;
			this.description = string.Empty;
			this.paymentMethodCode = string.Empty;
			this.benefitStatusCode = string.Empty;
		}
	}
	/// <summary>
	/// Segment with four code fields, wrapped in a REQUEST_VALIDATION element when rendered.
	/// </summary>
	[Serializable]
	[ComVisible(true)]
	[ClassInterface(ClassInterfaceType.None)]
	public class AAA : X12Item, iAAA
	{
		private string yesNoConditionOrResponseCode;

		private string agencyQualifierCode;

		private string rejectReasonCode;

		private string followUpActionCode;

		/// <summary>
		/// Child elements appear in declaration order, and null or empty codes are skipped. For
		/// example, RejectReasonCode = "R" alone gives
		/// "&lt;REQUEST_VALIDATION&gt;&lt;REJECT_REASON_CODE&gt;R&lt;/REJECT_REASON_CODE&gt;&lt;/REQUEST_VALIDATION&gt;".
		/// </summary>
		public override string XML
		{
			get
			{
				StringBuilder stringBuilder = new StringBuilder("<REQUEST_VALIDATION>");
				if (!string.IsNullOrEmpty(this.yesNoConditionOrResponseCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "YES_NO_CONDITION_OR_RESPONSE_CODE", this.yesNoConditionOrResponseCode);
				}
				if (!string.IsNullOrEmpty(this.agencyQualifierCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "AGENCY_QUALIFIER_CODE", this.agencyQualifierCode);
				}
				if (!string.IsNullOrEmpty(this.rejectReasonCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "REJECT_REASON_CODE", this.rejectReasonCode);
				}
				if (!string.IsNullOrEmpty(this.followUpActionCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "FOLLOW_UP_ACTION_CODE", this.followUpActionCode);
				}
				stringBuilder.Append("</REQUEST_VALIDATION>");
				return stringBuilder.ToString();
			}
		}

		public List<string> DataElements
		{
			get
			{
				return this.RetrieveProperties(this);
			}
		}

		public string YesNoConditionOrResponseCode
		{
			get
			{
				return this.yesNoConditionOrResponseCode;
			}
			set
			{
				this.yesNoConditionOrResponseCode = value;
			}
		}

		public string AgencyQualifierCode
		{
			get
			{
				return this.agencyQualifierCode;
			}
			set
			{
				this.agencyQualifierCode = value;
			}
		}

		public string RejectReasonCode
		{
			get
			{
				return this.rejectReasonCode;
			}
			set
			{
				this.rejectReasonCode = value;
			}
		}

		public string FollowUpActionCode
		{
			get
			{
				return this.followUpActionCode;
			}
			set
			{
				this.followUpActionCode = value;
			}
		}

		public AAA()
		{
			this.yesNoConditionOrResponseCode = string.Empty;
			this.agencyQualifierCode = string.Empty;
			this.rejectReasonCode = string.Empty;
			this.followUpActionCode = string.Empty;
		}

		/// <summary>
		/// Passes the root parent on, assigns RootParent, and empties the four codes.
		/// </summary>
		public AAA(iX12item rootParent) : base(rootParent)
		{
			base.RootParent = rootParent;
			this.yesNoConditionOrResponseCode = string.Empty;
			this.agencyQualifierCode = string.Empty;
			this.rejectReasonCode = string.Empty;
			this.followUpActionCode = string.Empty;
		}
	}
	/// <summary>
	/// Typed collection of Clearinghouse items that adds search by Id. It keeps no index, so each
	/// lookup walks the whole collection.
	/// </summary>
	[Serializable]
	[ComVisible(true)]
	[ClassInterface(ClassInterfaceType.None)]
	public class ClearinghouseCollection : X12Collection<Clearinghouse>, iClearinghouseCollection
	{
		/// <summary>
		/// Scans the items in enumeration order and stops at the first match, so a lookup costs
		/// time in proportion to the number of items. It returns false for an empty collection.
		/// </summary>
		public bool IdExists(string Id)
		{
			foreach (Clearinghouse clearinghouse in this)
			{
				// String == compares ordinally and is case-sensitive, so "ab" does not match "AB".
				// A null Id matches any item whose Id is also null.
				if (clearinghouse.Id == Id)
				{
					return true;
				}
			}
			return false;
		}

		/// <summary>
		/// Uses the same scan and comparison as IdExists but returns the matching item. When
		/// several items share an Id, only the first one the enumeration yields is returned.
		/// </summary>
		public Clearinghouse FindById(string Id)
		{
			foreach (Clearinghouse clearinghouse in this)
			{
				if (clearinghouse.Id == Id)
				{
					return clearinghouse;
				}
			}
			// Reached when nothing matches, including when the collection is empty, so callers
			// must check for null before using the result.
			return null;
		}

		public ClearinghouseCollection()
		{
		}
	}
}
