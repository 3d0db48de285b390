namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	using System;
	using System.Collections;
	using System.Xml;
	
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
	
/// <remarks>
/// Generated from:
/// <element name="RefillRequestPrescribedMedicationType">
///   <annotation>
///     <appinfo>Refill request for Prescribed Medication elements</appinfo>
///     <documentation>Refill request for Prescribed Medication elements</documentation>
///   </annotation>
///   <complexType>
///     <sequence>
///       <element name="DrugDescription" type="version106:DrugDescriptionType" minOccurs="1" maxOccurs="1">
///         <annotation>
///           <appinfo>Medication name and strength</appinfo>
///           <documentation>Medication name and strength</documentation>
///         </annotation>
///       </element>
///       <element name="DrugCoded" type="version106:DrugCodedType" minOccurs="0" maxOccurs="1">
///         <annotation>
///           <appinfo>The coded And cataloged drug detail drug name, strength And other attributes</appinfo>
///           <documentation>The coded And cataloged drug detail drug name, strength And other attributes</documentation>
///         </annotation>
///       </element>
///       <element name="Quantity" type="version106:QuantityType" minOccurs="1" maxOccurs="1">
///         <annotation>
///           <appinfo>The amount of inventory to be prescribed</appinfo>
///           <documentation>The amount of inventory to be prescribed</documentation>
///         </annotation>
///       </element>
///       <element name="DaysSupply" type="version106:n-3" minOccurs="0" maxOccurs="1">
///         <annotation>
///           <appinfo>The number of days the physician intends the medication prescribed will last</appinfo>
///           <documentation>The number of days the physician intends the medication prescribed will last</documentation>
///         </annotation>
///       </element>
///       <element name="Directions" type="version106:an-140-Free" minOccurs="1" maxOccurs="1">
///         <annotation>
///           <appinfo>Used when no coded SIG is available</appinfo>
///           <documentation>Used when no coded SIG is available</documentation>
///         </annotation>
///       </element>
///       <element name="Note" type="version106:an-210-Free" minOccurs="0" maxOccurs="1">
///         <annotation>
///           <appinfo>This element captures instructions And/or remarks from the Pharmacy to the Prescriber, And instructions, remarks, And/or justifications from the Prescriber to the Pharmacy As required to communicate prescription-related details to the Patient or other interested parties</appinfo>
///           <documentation>This element captures instructions And/or remarks from the Pharmacy to the Prescriber, And instructions, remarks, And/or justifications from the Prescriber to the Pharmacy As required to communicate prescription-related details to the Patient or other interested parties</documentation>
///         </annotation>
///       </element>
///       <element name="Refills" type="version106:RefillsType" minOccurs="0" maxOccurs="1">
///         <annotation>
///           <appinfo>No element indicates an immediate need for a refill of unknown quantity</appinfo>
///           <documentation>No element indicates an immediate need for a refill of unknown quantity</documentation>
///         </annotation>
///       </element>
///       <element name="Substitutions" type="version106:SubstitutionsType" minOccurs="0" maxOccurs="1">
///         <annotation>
///           <appinfo>Prescriber's instructions regarding product substitution</appinfo>
///           <documentation>Prescriber's instructions regarding product substitution</documentation>
///         </annotation>
///       </element>
///       <element name="WrittenDate" type="version106:DateType" minOccurs="0" maxOccurs="1">
///         <annotation>
///           <appinfo>The date on which the prescription was written</appinfo>
///           <documentation>The date on which the prescription was written</documentation>
///         </annotation>
///       </element>
///       <element name="LastFillDate" type="version106:DateType" minOccurs="0" maxOccurs="1">
///         <annotation>
///           <appinfo>The date on which the prescription was last filled</appinfo>
///           <documentation>The date on which the prescription was last filled</documentation>
///         </annotation>
///       </element>
///       <element name="ExpirationDate" type="version106:DateType" minOccurs="0" maxOccurs="1">
///         <annotation>
///           <appinfo>The date after which the prescription No longer has any refills remaining</appinfo>
///           <documentation>The date after which the prescription No longer has any refills remaining</documentation>
///         </annotation>
///       </element>
///       <element name="EffectiveDate" type="version106:DateType" minOccurs="0" maxOccurs="1">
///         <annotation>
///           <appinfo>If the EffectiveDate is present, evaluate the drug As of the date in this element. If no EffectiveDate is provided, evaluate the drug As of the CreationDateTime.</appinfo>
///           <documentation>If the EffectiveDate is present, evaluate the drug As of the date in this element. If no EffectiveDate is provided, evaluate the drug As of the CreationDateTime.</documentation>
///         </annotation>
///       </element>
///       <element name="PeriodEnd" type="version106:DateType" minOccurs="0" maxOccurs="1">
///         <annotation>
///           <appinfo>If PeriodEnd is provided evaluate the whole period between the EffectiveDate (And/or CreationDateTime) timestamp And the timestamp in the value of this element. Otherwise, no end point has been specified.</appinfo>
///           <documentation>If PeriodEnd is provided evaluate the whole period between the EffectiveDate (And/or CreationDateTime) timestamp And the timestamp in the value of this element. Otherwise, no end point has been specified.</documentation>
///         </annotation>
///       </element>
///       <element name="DeliveredOnDate" type="version106:dt_date" minOccurs="0" maxOccurs="1">
///         <annotation>
///           <appinfo>If the medication was sent order by fax or if it was a telephone order, the DeliveredOnDate indicates the date the order was actually transmitted, And the WrittenDate is the date on the hardcopy.</appinfo>
///           <documentation>If the medication was sent order by fax or if it was a telephone order, the DeliveredOnDate indicates the date the order was actually transmitted, And the WrittenDate is the date on the hardcopy.</documentation>
///         </annotation>
///       </element>
///       <element name="DateValidated" type="version106:dt_date" minOccurs="0" maxOccurs="1">
///         <annotation>
///           <appinfo>This is the local date on which the original prescription was validated.</appinfo>
///           <documentation>This is the local date on which the original prescription was validated.</documentation>
///         </annotation>
///       </element>
///       <element name="Diagnosis" type="version106:DiagnosisType" minOccurs="0" maxOccurs="2">
///         <annotation>
///           <appinfo>To communicate a diagnosis, send the ICD-9 Diagnosis code And its text in the Code And Text elements of the PrimaryCoded. If an alternate coding system is used, send that code And its text in the Code And Text elements of the AlternateCoded structure.</appinfo>
///           <documentation>To communicate a diagnosis, send the ICD-9 Diagnosis code And its text in the Code And Text elements of the PrimaryCoded. If an alternate coding system is used, send that code And its text in the Code And Text elements of the AlternateCoded structure.</documentation>
///         </annotation>
///       </element>
///       <element name="PriorAuthorization" type="version106:PriorAuthorizationType" minOccurs="0" maxOccurs="1">
///         <annotation>
///           <appinfo>Groups prior authorization data relevant to the pharmacy and to the applicable PBM.</appinfo>
///           <documentation>Groups prior authorization data relevant to the pharmacy and to the applicable PBM.</documentation>
///         </annotation>
///       </element>
///       <element name="DrugUseEvaluation" type="version106:DrugUseEvaluationType" minOccurs="0" maxOccurs="5">
///         <annotation>
///           <appinfo>Prior authorization drug use evaluation information reported by the consumer's health plan.</appinfo>
///           <documentation>Prior authorization drug use evaluation information reported by the consumer's health plan.</documentation>
///         </annotation>
///       </element>
///       <element name="DrugCoverageStatusCode" type="version106:n-an_1_2" minOccurs="0" maxOccurs="5">
///         <annotation>
///           <appinfo>Code from a standards-based vocabulary set that conveys, with respect to the requested drug, the status of drug coverage of one or more provided products relative to the consumer's health plan. If requested product not covered, the PBM may provide information about covered alternatives.</appinfo>
///           <documentation>Code from a standards-based vocabulary set that conveys, with respect to the requested drug, the status of drug coverage of one or more provided products relative to the consumer's health plan. If requested product not covered, the PBM may provide information about covered alternatives.</documentation>
///         </annotation>
///       </element>
///       <element name="PriorAuthorizationStatus" type="version106:n-an_1_2" minOccurs="0" maxOccurs="1">
///         <annotation>
///           <appinfo>Code from a standards-based vocabulary set that conveys whether or not prior authorization is required by the consumer's health plan.  Additional vocabulary used to communicate the status, outcome and/or result of the prior authorization (PA) request.</appinfo>
///           <documentation>Code from a standards-based vocabulary set that conveys whether or not prior authorization is required by the consumer's health plan.  Additional vocabulary used to communicate the status, outcome and/or result of the prior authorization (PA) request.</documentation>
///         </annotation>
///       </element>
///       <element name="StructuredSIG" type="version106:SIGType" minOccurs="0" maxOccurs="unbounded">
///         <annotation>
///           <appinfo>Contains one or more coded instructions suitable for processing by machines</appinfo>
///           <documentation>Contains one or more coded instructions suitable for processing by machines</documentation>
///         </annotation>
///       </element>
///     </sequence>
///   </complexType>
/// </element>
/// </remarks>
	internal class RefillRequestPrescribedMedicationType : Node
	{
#region Instance Fields

		/// <summary>
		/// These fields are enumerable views over the DOM, not stored copies. Each one reads the
		/// current children through this instance.
		/// </summary>
		internal DrugDescriptionCollection MyDrugDescriptions = new DrugDescriptionCollection();
		internal DrugCodedCollection MyDrugCodeds = new DrugCodedCollection();
		internal QuantityCollection MyQuantitys = new QuantityCollection();
		internal DaysSupplyCollection MyDaysSupplys = new DaysSupplyCollection();
		internal DirectionsCollection MyDirectionss = new DirectionsCollection();
		internal NoteCollection MyNotes = new NoteCollection();
		internal RefillsCollection MyRefillss = new RefillsCollection();
		internal SubstitutionsCollection MySubstitutionss = new SubstitutionsCollection();
		internal WrittenDateCollection MyWrittenDates = new WrittenDateCollection();
		internal LastFillDateCollection MyLastFillDates = new LastFillDateCollection();
		internal ExpirationDateCollection MyExpirationDates = new ExpirationDateCollection();
		internal EffectiveDateCollection MyEffectiveDates = new EffectiveDateCollection();
		internal PeriodEndCollection MyPeriodEnds = new PeriodEndCollection();
		internal DeliveredOnDateCollection MyDeliveredOnDates = new DeliveredOnDateCollection();
		internal DateValidatedCollection MyDateValidateds = new DateValidatedCollection();
		internal DiagnosisCollection MyDiagnosiss = new DiagnosisCollection();
		internal PriorAuthorizationCollection MyPriorAuthorizations = new PriorAuthorizationCollection();
		internal DrugUseEvaluationCollection MyDrugUseEvaluations = new DrugUseEvaluationCollection();
		internal DrugCoverageStatusCodeCollection MyDrugCoverageStatusCodes = new DrugCoverageStatusCodeCollection();
		internal PriorAuthorizationStatusCollection MyPriorAuthorizationStatuss = new PriorAuthorizationStatusCollection();
		internal StructuredSIGCollection MyStructuredSIGs = new StructuredSIGCollection();

#endregion
#region Constructors

		internal RefillRequestPrescribedMedicationType(System.Xml.XmlDocument doc)
			: base(doc)
		{
			// Every constructor must wire the collections to this instance. Otherwise each
			// collection's parent stays null and its enumerator fails on first use.
			SetCollectionParents();
		}

		internal RefillRequestPrescribedMedicationType(System.Xml.XmlNode node)
			: base(node)
		{
			SetCollectionParents();
		}

		internal RefillRequestPrescribedMedicationType(Node node)
			: base(node)
		{
			SetCollectionParents();
		}

		internal RefillRequestPrescribedMedicationType(
			Document doc,
			string namespaceURI,
			string prefix,
			string name)
			: base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
#endregion
#region Instance Methods

		/// <summary>
		/// This rewrites namespace prefixes child by child. Complex children (DrugCoded, Quantity,
		/// Refills, the dates, Diagnosis, PriorAuthorization, DrugUseEvaluation, StructuredSIG)
		/// also recurse into their own AdjustPrefix. Text-only children (DrugDescription,
		/// DaysSupply, Directions, Note, Substitutions, the code elements) need only their own
		/// element adjusted.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new DrugCodedType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new QuantityType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new RefillsType4(curNode).AdjustPrefix();
			}
			// Substitutions is handled as a text value here and elsewhere in this class, so there
			// is no recursive AdjustPrefix for it.
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new DateType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new DateType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new DateType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new DateType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new DateType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new DateType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new DateType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new DiagnosisType2(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new PriorAuthorizationType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new DrugUseEvaluationType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new SIGType(curNode).AdjustPrefix();
			}
		}

		/// <summary>
		/// This writes xsi:type in the XML Schema instance namespace, so a receiver can resolve the
		/// element's type when the element name alone does not declare it.
		/// </summary>
		internal void SetXsiType()
		{
			((XmlElement) domNode).SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "RefillRequestPrescribedMedicationType");
		}

		/// <summary>
		/// Each nested collection keeps only a back-reference and reads through the parent's
		/// accessors. This wiring is what makes foreach over MyXxx reflect the current DOM.
		/// </summary>
		void SetCollectionParents()
		{
			this.MyDrugDescriptions.Parent = this;
			this.MyDrugCodeds.Parent = this;
			this.MyQuantitys.Parent = this;
			this.MyDaysSupplys.Parent = this;
			this.MyDirectionss.Parent = this;
			this.MyNotes.Parent = this;
			this.MyRefillss.Parent = this;
			this.MySubstitutionss.Parent = this;
			this.MyWrittenDates.Parent = this;
			this.MyLastFillDates.Parent = this;
			this.MyExpirationDates.Parent = this;
			this.MyEffectiveDates.Parent = this;
			this.MyPeriodEnds.Parent = this;
			this.MyDeliveredOnDates.Parent = this;
			this.MyDateValidateds.Parent = this;
			this.MyDiagnosiss.Parent = this;
			this.MyPriorAuthorizations.Parent = this;
			this.MyDrugUseEvaluations.Parent = this;
			this.MyDrugCoverageStatusCodes.Parent = this;
			this.MyPriorAuthorizationStatuss.Parent = this;
			this.MyStructuredSIGs.Parent = this;
		}

		/// <summary>
		/// The Min and Max counts repeat the schema's minOccurs and maxOccurs. Nothing in this
		/// class enforces them; they are only for callers to validate against.
		/// </summary>
		static internal int DrugDescriptionMinCount
		{
			get
			{
				return 1;
			}
		}

		static internal int DrugDescriptionMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int DrugDescriptionCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
			}
		}

		/// <summary>
		/// This is a shortcut for the first occurrence, the same as GetDrugDescriptionAt(0).
		/// </summary>
		internal an__105M DrugDescription
		{
			get
			{
				return GetDrugDescriptionAt(0);
			}
		}
		static internal int GetDrugDescriptionMinCount()
		{
			return 1;
		}

		static internal int GetDrugDescriptionMaxCount()
		{
			return 1;
		}

		internal int GetDrugDescriptionCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
		}

		internal bool HasDrugDescription()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
		}

		/// <summary>
		/// For text-valued children, New returns an empty value object that has no DOM node.
		/// AddDrugDescription creates the element from its text.
		/// </summary>
		internal an__105M NewDrugDescription()
		{
			return new an__105M();
		}

		internal an__105M GetDrugDescriptionAt(int index)
		{
			// This reads the element's text into a new value object. The result is a copy of the
			// text, not bound to the node.
			return new an__105M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index)));
		}

		internal System.Xml.XmlNode GetStartingDrugDescriptionCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
		}

		/// <summary>
		/// This returns the next sibling with the same name and namespace after curNode, or null
		/// when there are none left. Loops should stop on null.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancedDrugDescriptionCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode);
		}

		internal an__105M GetDrugDescriptionValueAtCursor(System.Xml.XmlNode curNode)
		{
			// A null cursor means the walk from GetStarting/GetAdvanced has run past the last
			// match. This raises an XmlException instead of returning an empty value.
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new an__105M(curNode.InnerText);
		}

		internal an__105M GetDrugDescription()
		{
			return GetDrugDescriptionAt(0);
		}

		internal void RemoveDrugDescriptionAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index);
		}

		/// <summary>
		/// This removes only the first DrugDescription, which is enough because the schema allows
		/// just one.
		/// </summary>
		internal void RemoveDrugDescription()
		{
			RemoveDrugDescriptionAt(0);
		}

		/// <summary>
		/// For a text-valued child, a null value is skipped: nothing is appended and null is
		/// returned. Callers must check the result before using it as a node.
		/// </summary>
		internal System.Xml.XmlNode AddDrugDescription(an__105M newValue)
		{
			if(newValue.IsNull()==false)
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", newValue.ToString());
			return null;
		}

		/// <summary>
		/// A null value is silently ignored, so the child count does not change and later indexes
		/// are not shifted.
		/// </summary>
		internal void InsertDrugDescriptionAt(an__105M newValue, int index)
		{
			if(newValue.IsNull()==false)
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
		}

		/// <summary>
		/// Unlike Add and Insert, this does not check IsNull and writes newValue.ToString() as
		/// given.
		/// </summary>
		internal void ReplaceDrugDescriptionAt(an__105M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
		}

		static internal int DrugCodedMinCount
		{
			get
			{
				return 0;
			}
		}

		static internal int DrugCodedMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int DrugCodedCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
			}
		}

		internal DrugCodedType DrugCoded
		{
			get
			{
				return GetDrugCodedAt(0);
			}
		}
		static internal int GetDrugCodedMinCount()
		{
			return 0;
		}

		static internal int GetDrugCodedMaxCount()
		{
			return 1;
		}

		internal int GetDrugCodedCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
		}

		internal bool HasDrugCoded()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
		}

		internal DrugCodedType NewDrugCoded()
		{
			// This creates a detached DrugCoded element in the owning document. It enters the tree
			// only when passed to AddDrugCoded, InsertDrugCodedAt or ReplaceDrugCodedAt.
			return new DrugCodedType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("DrugCoded", "http://www.surescripts.com/messaging"));
		}

		internal DrugCodedType GetDrugCodedAt(int index)
		{
			return new DrugCodedType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index));
		}

		internal System.Xml.XmlNode GetStartingDrugCodedCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
		}

		internal System.Xml.XmlNode GetAdvancedDrugCodedCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode);
		}

		internal DrugCodedType GetDrugCodedValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new DrugCodedType(curNode);
		}

		internal DrugCodedType GetDrugCoded()
		{
			return GetDrugCodedAt(0);
		}

		internal void RemoveDrugCodedAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index);
		}

		internal void RemoveDrugCoded()
		{
			RemoveDrugCodedAt(0);
		}

		/// <summary>
		/// The Max count of 1 is not enforced here. Calling Add twice appends a second DrugCoded,
		/// and the single-value getters read only index 0.
		/// </summary>
		internal System.Xml.XmlNode AddDrugCoded(DrugCodedType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "DrugCoded", newValue);
		}

		internal void InsertDrugCodedAt(DrugCodedType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
		}

		/// <summary>
		/// This swaps in the given element at that position among the DrugCoded children.
		/// </summary>
		internal void ReplaceDrugCodedAt(DrugCodedType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
		}

		static internal int QuantityMinCount
		{
			get
			{
				return 1;
			}
		}

		static internal int QuantityMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int QuantityCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
			}
		}

		internal QuantityType Quantity
		{
			get
			{
				return GetQuantityAt(0);
			}
		}
		static internal int GetQuantityMinCount()
		{
			return 1;
		}

		static internal int GetQuantityMaxCount()
		{
			return 1;
		}

		internal int GetQuantityCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
		}

		internal bool HasQuantity()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
		}

		internal QuantityType NewQuantity()
		{
			return new QuantityType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("Quantity", "http://www.surescripts.com/messaging"));
		}

		internal QuantityType GetQuantityAt(int index)
		{
			return new QuantityType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index));
		}

		internal System.Xml.XmlNode GetStartingQuantityCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
		}

		internal System.Xml.XmlNode GetAdvancedQuantityCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", curNode);
		}

		internal QuantityType GetQuantityValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new QuantityType(curNode);
		}

		internal QuantityType GetQuantity()
		{
			return GetQuantityAt(0);
		}

		internal void RemoveQuantityAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index);
		}

		internal void RemoveQuantity()
		{
			RemoveQuantityAt(0);
		}

		internal System.Xml.XmlNode AddQuantity(QuantityType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Quantity", newValue);
		}

		internal void InsertQuantityAt(QuantityType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
		}

		internal void ReplaceQuantityAt(QuantityType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
		}

		static internal int DaysSupplyMinCount
		{
			get
			{
				return 0;
			}
		}

		static internal int DaysSupplyMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int DaysSupplyCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
			}
		}

		internal n__3M DaysSupply
		{
			get
			{
				return GetDaysSupplyAt(0);
			}
		}
		static internal int GetDaysSupplyMinCount()
		{
			return 0;
		}

		static internal int GetDaysSupplyMaxCount()
		{
			return 1;
		}

		internal int GetDaysSupplyCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
		}

		internal bool HasDaysSupply()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
		}

		internal n__3M NewDaysSupply()
		{
			return new n__3M();
		}

		internal n__3M GetDaysSupplyAt(int index)
		{
			return new n__3M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index)));
		}

		internal System.Xml.XmlNode GetStartingDaysSupplyCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
		}

		internal System.Xml.XmlNode GetAdvancedDaysSupplyCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", curNode);
		}

		internal n__3M GetDaysSupplyValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new n__3M(curNode.InnerText);
		}

		internal n__3M GetDaysSupply()
		{
			return GetDaysSupplyAt(0);
		}

		internal void RemoveDaysSupplyAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index);
		}

		internal void RemoveDaysSupply()
		{
			RemoveDaysSupplyAt(0);
		}

		internal System.Xml.XmlNode AddDaysSupply(n__3M newValue)
		{
			if(newValue.IsNull()==false)
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", newValue.ToString());
			return null;
		}

		internal void InsertDaysSupplyAt(n__3M newValue, int index)
		{
			if(newValue.IsNull()==false)
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
		}

		internal void ReplaceDaysSupplyAt(n__3M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
		}

		static internal int DirectionsMinCount
		{
			get
			{
				return 1;
			}
		}

		static internal int DirectionsMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int DirectionsCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
			}
		}

		internal an__140M Directions
		{
			get
			{
				return GetDirectionsAt(0);
			}
		}
		static internal int GetDirectionsMinCount()
		{
			return 1;
		}

		static internal int GetDirectionsMaxCount()
		{
			return 1;
		}

		internal int GetDirectionsCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
		}

		internal bool HasDirections()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
		}

		internal an__140M NewDirections()
		{
			return new an__140M();
		}

		internal an__140M GetDirectionsAt(int index)
		{
			return new an__140M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index)));
		}

		internal System.Xml.XmlNode GetStartingDirectionsCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
		}

		internal System.Xml.XmlNode GetAdvancedDirectionsCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", curNode);
		}

		internal an__140M GetDirectionsValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new an__140M(curNode.InnerText);
		}

		internal an__140M GetDirections()
		{
			return GetDirectionsAt(0);
		}

		internal void RemoveDirectionsAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index);
		}

		internal void RemoveDirections()
		{
			RemoveDirectionsAt(0);
		}

		internal System.Xml.XmlNode AddDirections(an__140M newValue)
		{
			if(newValue.IsNull()==false)
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", newValue.ToString());
			return null;
		}

		internal void InsertDirectionsAt(an__140M newValue, int index)
		{
			if(newValue.IsNull()==false)
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
		}

		internal void ReplaceDirectionsAt(an__140M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
		}

		static internal int NoteMinCount
		{
			get
			{
				return 0;
			}
		}

		static internal int NoteMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int NoteCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
			}
		}

		internal an__210 Note
		{
			get
			{
				return GetNoteAt(0);
			}
		}
		static internal int GetNoteMinCount()
		{
			return 0;
		}

		static internal int GetNoteMaxCount()
		{
			return 1;
		}

		internal int GetNoteCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
		}

		internal bool HasNote()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
		}

		internal an__210 NewNote()
		{
			return new an__210();
		}

		internal an__210 GetNoteAt(int index)
		{
			return new an__210(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index)));
		}

		internal System.Xml.XmlNode GetStartingNoteCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
		}

		internal System.Xml.XmlNode GetAdvancedNoteCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode);
		}

		internal an__210 GetNoteValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new an__210(curNode.InnerText);
		}

		internal an__210 GetNote()
		{
			return GetNoteAt(0);
		}

		internal void RemoveNoteAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index);
		}

		internal void RemoveNote()
		{
			RemoveNoteAt(0);
		}

		internal System.Xml.XmlNode AddNote(an__210 newValue)
		{
			if(newValue.IsNull()==false)
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", newValue.ToString());
			return null;
		}

		internal void InsertNoteAt(an__210 newValue, int index)
		{
			if(newValue.IsNull()==false)
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
		}

		internal void ReplaceNoteAt(an__210 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
		}

		static internal int RefillsMinCount
		{
			get
			{
				return 0;
			}
		}

		static internal int RefillsMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int RefillsCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
			}
		}

		internal RefillsType4 Refills
		{
			get
			{
				return GetRefillsAt(0);
			}
		}
		static internal int GetRefillsMinCount()
		{
			return 0;
		}

		static internal int GetRefillsMaxCount()
		{
			return 1;
		}

		internal int GetRefillsCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
		}

		internal bool HasRefills()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
		}

		internal RefillsType4 NewRefills()
		{
			return new RefillsType4((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("Refills", "http://www.surescripts.com/messaging"));
		}

		internal RefillsType4 GetRefillsAt(int index)
		{
			return new RefillsType4(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index));
		}

		internal System.Xml.XmlNode GetStartingRefillsCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
		}

		internal System.Xml.XmlNode GetAdvancedRefillsCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode);
		}

		internal RefillsType4 GetRefillsValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new RefillsType4(curNode);
		}

		internal RefillsType4 GetRefills()
		{
			return GetRefillsAt(0);
		}

		internal void RemoveRefillsAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index);
		}

		internal void RemoveRefills()
		{
			RemoveRefillsAt(0);
		}

		internal System.Xml.XmlNode AddRefills(RefillsType4 newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Refills", newValue);
		}

		internal void InsertRefillsAt(RefillsType4 newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
		}

		internal void ReplaceRefillsAt(RefillsType4 newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
		}

		static internal int SubstitutionsMinCount
		{
			get
			{
				return 0;
			}
		}

		static internal int SubstitutionsMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int SubstitutionsCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
			}
		}

		internal SubstitutionsType3 Substitutions
		{
			get
			{
				return GetSubstitutionsAt(0);
			}
		}
		static internal int GetSubstitutionsMinCount()
		{
			return 0;
		}

		static internal int GetSubstitutionsMaxCount()
		{
			return 1;
		}

		internal int GetSubstitutionsCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
		}

		internal bool HasSubstitutions()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
		}

		internal SubstitutionsType3 NewSubstitutions()
		{
			return new SubstitutionsType3();
		}

		internal SubstitutionsType3 GetSubstitutionsAt(int index)
		{
			// Substitutions is read as element text into a SubstitutionsType3 value, not as a
			// wrapper around the node.
			return new SubstitutionsType3(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index)));
		}

		internal System.Xml.XmlNode GetStartingSubstitutionsCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
		}

		internal System.Xml.XmlNode GetAdvancedSubstitutionsCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", curNode);
		}

		internal SubstitutionsType3 GetSubstitutionsValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new SubstitutionsType3(curNode.InnerText);
		}

		internal SubstitutionsType3 GetSubstitutions()
		{
			return GetSubstitutionsAt(0);
		}

		internal void RemoveSubstitutionsAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index);
		}

		internal void RemoveSubstitutions()
		{
			RemoveSubstitutionsAt(0);
		}

		internal System.Xml.XmlNode AddSubstitutions(SubstitutionsType3 newValue)
		{
			if(newValue.IsNull()==false)
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", newValue.ToString());
			return null;
		}

		internal void InsertSubstitutionsAt(SubstitutionsType3 newValue, int index)
		{
			if(newValue.IsNull()==false)
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
		}

		internal void ReplaceSubstitutionsAt(SubstitutionsType3 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
		}

		static internal int WrittenDateMinCount
		{
			get
			{
				return 0;
			}
		}

		static internal int WrittenDateMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int WrittenDateCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
			}
		}

		internal DateType WrittenDate
		{
			get
			{
				return GetWrittenDateAt(0);
			}
		}
		static internal int GetWrittenDateMinCount()
		{
			return 0;
		}

		static internal int GetWrittenDateMaxCount()
		{
			return 1;
		}

		internal int GetWrittenDateCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
		}

		internal bool HasWrittenDate()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
		}

		internal DateType NewWrittenDate()
		{
			return new DateType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("WrittenDate", "http://www.surescripts.com/messaging"));
		}

		internal DateType GetWrittenDateAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index));
		}

		internal System.Xml.XmlNode GetStartingWrittenDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
		}

		internal System.Xml.XmlNode GetAdvancedWrittenDateCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", curNode);
		}

		internal DateType GetWrittenDateValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new DateType(curNode);
		}

		internal DateType GetWrittenDate()
		{
			return GetWrittenDateAt(0);
		}

		internal void RemoveWrittenDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index);
		}

		internal void RemoveWrittenDate()
		{
			RemoveWrittenDateAt(0);
		}

		internal System.Xml.XmlNode AddWrittenDate(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "WrittenDate", newValue);
		}

		internal void InsertWrittenDateAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
		}

		internal void ReplaceWrittenDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
		}

		static internal int LastFillDateMinCount
		{
			get
			{
				return 0;
			}
		}

		static internal int LastFillDateMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int LastFillDateCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
			}
		}

		internal DateType LastFillDate
		{
			get
			{
				return GetLastFillDateAt(0);
			}
		}
		static internal int GetLastFillDateMinCount()
		{
			return 0;
		}

		static internal int GetLastFillDateMaxCount()
		{
			return 1;
		}

		internal int GetLastFillDateCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
		}

		internal bool HasLastFillDate()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
		}

		internal DateType NewLastFillDate()
		{
			return new DateType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("LastFillDate", "http://www.surescripts.com/messaging"));
		}

		internal DateType GetLastFillDateAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index));
		}

		internal System.Xml.XmlNode GetStartingLastFillDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
		}

		internal System.Xml.XmlNode GetAdvancedLastFillDateCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", curNode);
		}

		internal DateType GetLastFillDateValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new DateType(curNode);
		}

		internal DateType GetLastFillDate()
		{
			return GetLastFillDateAt(0);
		}

		internal void RemoveLastFillDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index);
		}

		internal void RemoveLastFillDate()
		{
			RemoveLastFillDateAt(0);
		}

		internal System.Xml.XmlNode AddLastFillDate(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "LastFillDate", newValue);
		}

		internal void InsertLastFillDateAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
		}

		internal void ReplaceLastFillDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
		}

		static internal int ExpirationDateMinCount
		{
			get
			{
				return 0;
			}
		}

		static internal int ExpirationDateMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int ExpirationDateCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
			}
		}

		internal DateType ExpirationDate
		{
			get
			{
				return GetExpirationDateAt(0);
			}
		}
		static internal int GetExpirationDateMinCount()
		{
			return 0;
		}

		static internal int GetExpirationDateMaxCount()
		{
			return 1;
		}

		internal int GetExpirationDateCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
		}

		internal bool HasExpirationDate()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
		}

		internal DateType NewExpirationDate()
		{
			return new DateType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("ExpirationDate", "http://www.surescripts.com/messaging"));
		}

		internal DateType GetExpirationDateAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index));
		}

		internal System.Xml.XmlNode GetStartingExpirationDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
		}

		internal System.Xml.XmlNode GetAdvancedExpirationDateCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode);
		}

		internal DateType GetExpirationDateValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new DateType(curNode);
		}

		internal DateType GetExpirationDate()
		{
			return GetExpirationDateAt(0);
		}

		internal void RemoveExpirationDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index);
		}

		internal void RemoveExpirationDate()
		{
			RemoveExpirationDateAt(0);
		}

		internal System.Xml.XmlNode AddExpirationDate(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "ExpirationDate", newValue);
		}

		internal void InsertExpirationDateAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
		}

		internal void ReplaceExpirationDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
		}

		static internal int EffectiveDateMinCount
		{
			get
			{
				return 0;
			}
		}

		static internal int EffectiveDateMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int EffectiveDateCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
			}
		}

		internal DateType EffectiveDate
		{
			get
			{
				return GetEffectiveDateAt(0);
			}
		}
		static internal int GetEffectiveDateMinCount()
		{
			return 0;
		}

		static internal int GetEffectiveDateMaxCount()
		{
			return 1;
		}

		internal int GetEffectiveDateCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
		}

		internal bool HasEffectiveDate()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
		}

		internal DateType NewEffectiveDate()
		{
			return new DateType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("EffectiveDate", "http://www.surescripts.com/messaging"));
		}

		internal DateType GetEffectiveDateAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index));
		}

		internal System.Xml.XmlNode GetStartingEffectiveDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
		}

		internal System.Xml.XmlNode GetAdvancedEffectiveDateCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode);
		}

		internal DateType GetEffectiveDateValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new DateType(curNode);
		}

		internal DateType GetEffectiveDate()
		{
			return GetEffectiveDateAt(0);
		}

		internal void RemoveEffectiveDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index);
		}

		internal void RemoveEffectiveDate()
		{
			RemoveEffectiveDateAt(0);
		}

		internal System.Xml.XmlNode AddEffectiveDate(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "EffectiveDate", newValue);
		}

		internal void InsertEffectiveDateAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
		}

		internal void ReplaceEffectiveDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
		}

		static internal int PeriodEndMinCount
		{
			get
			{
				return 0;
			}
		}

		static internal int PeriodEndMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int PeriodEndCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
			}
		}

		internal DateType PeriodEnd
		{
			get
			{
				return GetPeriodEndAt(0);
			}
		}
		static internal int GetPeriodEndMinCount()
		{
			return 0;
		}

		static internal int GetPeriodEndMaxCount()
		{
			return 1;
		}

		internal int GetPeriodEndCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
		}

		internal bool HasPeriodEnd()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
		}

		internal DateType NewPeriodEnd()
		{
			return new DateType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("PeriodEnd", "http://www.surescripts.com/messaging"));
		}

		internal DateType GetPeriodEndAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index));
		}

		internal System.Xml.XmlNode GetStartingPeriodEndCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
		}

		internal System.Xml.XmlNode GetAdvancedPeriodEndCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", curNode);
		}

		internal DateType GetPeriodEndValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new DateType(curNode);
		}

		internal DateType GetPeriodEnd()
		{
			return GetPeriodEndAt(0);
		}

		internal void RemovePeriodEndAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index);
		}

		internal void RemovePeriodEnd()
		{
			RemovePeriodEndAt(0);
		}

		internal System.Xml.XmlNode AddPeriodEnd(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "PeriodEnd", newValue);
		}

		internal void InsertPeriodEndAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
		}

		internal void ReplacePeriodEndAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
		}

		static internal int DeliveredOnDateMinCount
		{
			get
			{
				return 0;
			}
		}

		static internal int DeliveredOnDateMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int DeliveredOnDateCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
			}
		}

		internal DateType DeliveredOnDate
		{
			get
			{
				return GetDeliveredOnDateAt(0);
			}
		}
		static internal int GetDeliveredOnDateMinCount()
		{
			return 0;
		}

		static internal int GetDeliveredOnDateMaxCount()
		{
			return 1;
		}

		internal int GetDeliveredOnDateCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
		}

		internal bool HasDeliveredOnDate()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
		}

		internal DateType NewDeliveredOnDate()
		{
			return new DateType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("DeliveredOnDate", "http://www.surescripts.com/messaging"));
		}

		internal DateType GetDeliveredOnDateAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index));
		}

		internal System.Xml.XmlNode GetStartingDeliveredOnDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
		}

		internal System.Xml.XmlNode GetAdvancedDeliveredOnDateCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", curNode);
		}

		internal DateType GetDeliveredOnDateValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new DateType(curNode);
		}

		internal DateType GetDeliveredOnDate()
		{
			return GetDeliveredOnDateAt(0);
		}

		internal void RemoveDeliveredOnDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index);
		}

		internal void RemoveDeliveredOnDate()
		{
			RemoveDeliveredOnDateAt(0);
		}

		internal System.Xml.XmlNode AddDeliveredOnDate(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "DeliveredOnDate", newValue);
		}

		internal void InsertDeliveredOnDateAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
		}

		internal void ReplaceDeliveredOnDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
		}

		static internal int DateValidatedMinCount
		{
			get
			{
				return 0;
			}
		}

		static internal int DateValidatedMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int DateValidatedCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
			}
		}

		internal DateType DateValidated
		{
			get
			{
				return GetDateValidatedAt(0);
			}
		}
		static internal int GetDateValidatedMinCount()
		{
			return 0;
		}

		static internal int GetDateValidatedMaxCount()
		{
			return 1;
		}

		internal int GetDateValidatedCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
		}

		internal bool HasDateValidated()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
		}

		internal DateType NewDateValidated()
		{
			return new DateType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("DateValidated", "http://www.surescripts.com/messaging"));
		}

		internal DateType GetDateValidatedAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index));
		}

		internal System.Xml.XmlNode GetStartingDateValidatedCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
		}

		internal System.Xml.XmlNode GetAdvancedDateValidatedCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", curNode);
		}

		internal DateType GetDateValidatedValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new DateType(curNode);
		}

		internal DateType GetDateValidated()
		{
			return GetDateValidatedAt(0);
		}

		internal void RemoveDateValidatedAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index);
		}

		internal void RemoveDateValidated()
		{
			RemoveDateValidatedAt(0);
		}

		internal System.Xml.XmlNode AddDateValidated(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "DateValidated", newValue);
		}

		internal void InsertDateValidatedAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
		}

		internal void ReplaceDateValidatedAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
		}

		static internal int DiagnosisMinCount
		{
			get
			{
				return 0;
			}
		}

		static internal int DiagnosisMaxCount
		{
			get
			{
				return 2;
			}
		}

		internal int DiagnosisCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
			}
		}

		/// <summary>
		/// This returns only the first Diagnosis, although up to two may be present.
		/// </summary>
		internal DiagnosisType2 Diagnosis
		{
			get
			{
				return GetDiagnosisAt(0);
			}
		}
		static internal int GetDiagnosisMinCount()
		{
			return 0;
		}

		static internal int GetDiagnosisMaxCount()
		{
			return 2;
		}

		internal int GetDiagnosisCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
		}

		internal bool HasDiagnosis()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
		}

		internal DiagnosisType2 NewDiagnosis()
		{
			return new DiagnosisType2((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("Diagnosis", "http://www.surescripts.com/messaging"));
		}

		internal DiagnosisType2 GetDiagnosisAt(int index)
		{
			return new DiagnosisType2(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index));
		}

		internal System.Xml.XmlNode GetStartingDiagnosisCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
		}

		internal System.Xml.XmlNode GetAdvancedDiagnosisCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", curNode);
		}

		internal DiagnosisType2 GetDiagnosisValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new DiagnosisType2(curNode);
		}

		internal DiagnosisType2 GetDiagnosis()
		{
			return GetDiagnosisAt(0);
		}

		internal void RemoveDiagnosisAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index);
		}

		/// <summary>
		/// Diagnosis may occur up to twice, so this loops until no Diagnosis child is left. The
		/// single-occurrence removers such as RemoveDrugCoded delete only the child at index 0.
		/// </summary>
		internal void RemoveDiagnosis()
		{
			while (HasDiagnosis())
			{
			RemoveDiagnosisAt(0);
			}
		}

		/// <summary>
		/// The count is not checked against DiagnosisMaxCount (2), so a third Diagnosis is appended
		/// if the caller does not check first.
		/// </summary>
		internal System.Xml.XmlNode AddDiagnosis(DiagnosisType2 newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Diagnosis", newValue);
		}

		internal void InsertDiagnosisAt(DiagnosisType2 newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
		}

		internal void ReplaceDiagnosisAt(DiagnosisType2 newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
		}

		static internal int PriorAuthorizationMinCount
		{
			get
			{
				return 0;
			}
		}

		static internal int PriorAuthorizationMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int PriorAuthorizationCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
			}
		}

		internal PriorAuthorizationType PriorAuthorization
		{
			get
			{
				return GetPriorAuthorizationAt(0);
			}
		}
		static internal int GetPriorAuthorizationMinCount()
		{
			return 0;
		}

		static internal int GetPriorAuthorizationMaxCount()
		{
			return 1;
		}

		internal int GetPriorAuthorizationCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
		}

		internal bool HasPriorAuthorization()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
		}

		internal PriorAuthorizationType NewPriorAuthorization()
		{
			return new PriorAuthorizationType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("PriorAuthorization", "http://www.surescripts.com/messaging"));
		}

		internal PriorAuthorizationType GetPriorAuthorizationAt(int index)
		{
			return new PriorAuthorizationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index));
		}

		internal System.Xml.XmlNode GetStartingPriorAuthorizationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
		}

		internal System.Xml.XmlNode GetAdvancedPriorAuthorizationCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode);
		}

		internal PriorAuthorizationType GetPriorAuthorizationValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new PriorAuthorizationType(curNode);
		}

		internal PriorAuthorizationType GetPriorAuthorization()
		{
			return GetPriorAuthorizationAt(0);
		}

		internal void RemovePriorAuthorizationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index);
		}

		/// <summary>
		/// This removes only index 0, which matches the schema limit of one PriorAuthorization.
		/// </summary>
		internal void RemovePriorAuthorization()
		{
			RemovePriorAuthorizationAt(0);
		}

		internal System.Xml.XmlNode AddPriorAuthorization(PriorAuthorizationType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "PriorAuthorization", newValue);
		}

		internal void InsertPriorAuthorizationAt(PriorAuthorizationType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
		}

		internal void ReplacePriorAuthorizationAt(PriorAuthorizationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
		}

		static internal int DrugUseEvaluationMinCount
		{
			get
			{
				return 0;
			}
		}

		static internal int DrugUseEvaluationMaxCount
		{
			get
			{
				return 5;
			}
		}

		internal int DrugUseEvaluationCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
			}
		}

		/// <summary>
		/// This returns only the first of up to five DrugUseEvaluation entries.
		/// </summary>
		internal DrugUseEvaluationType DrugUseEvaluation
		{
			get
			{
				return GetDrugUseEvaluationAt(0);
			}
		}
		static internal int GetDrugUseEvaluationMinCount()
		{
			return 0;
		}

		static internal int GetDrugUseEvaluationMaxCount()
		{
			return 5;
		}

		internal int GetDrugUseEvaluationCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
		}

		internal bool HasDrugUseEvaluation()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
		}

		internal DrugUseEvaluationType NewDrugUseEvaluation()
		{
			return new DrugUseEvaluationType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("DrugUseEvaluation", "http://www.surescripts.com/messaging"));
		}

		internal DrugUseEvaluationType GetDrugUseEvaluationAt(int index)
		{
			return new DrugUseEvaluationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index));
		}

		internal System.Xml.XmlNode GetStartingDrugUseEvaluationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
		}

		internal System.Xml.XmlNode GetAdvancedDrugUseEvaluationCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", curNode);
		}

		internal DrugUseEvaluationType GetDrugUseEvaluationValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new DrugUseEvaluationType(curNode);
		}

		internal DrugUseEvaluationType GetDrugUseEvaluation()
		{
			return GetDrugUseEvaluationAt(0);
		}

		internal void RemoveDrugUseEvaluationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index);
		}

		/// <summary>
		/// DrugUseEvaluation may occur up to five times, so this clears every occurrence rather
		/// than only the first one.
		/// </summary>
		internal void RemoveDrugUseEvaluation()
		{
			while (HasDrugUseEvaluation())
			{
			RemoveDrugUseEvaluationAt(0);
			}
		}

		internal System.Xml.XmlNode AddDrugUseEvaluation(DrugUseEvaluationType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "DrugUseEvaluation", newValue);
		}

		internal void InsertDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
		}

		internal void ReplaceDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
		}

		static internal int DrugCoverageStatusCodeMinCount
		{
			get
			{
				return 0;
			}
		}

		static internal int DrugCoverageStatusCodeMaxCount
		{
			get
			{
				return 5;
			}
		}

		internal int DrugCoverageStatusCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
			}
		}

		/// <summary>
		/// This returns only the first of up to five DrugCoverageStatusCode entries. Use the
		/// collection or GetDrugCoverageStatusCodeAt to read the rest.
		/// </summary>
		internal DrugCoverageStatusCodeType2 DrugCoverageStatusCode
		{
			get
			{
				return GetDrugCoverageStatusCodeAt(0);
			}
		}
		static internal int GetDrugCoverageStatusCodeMinCount()
		{
			return 0;
		}

		static internal int GetDrugCoverageStatusCodeMaxCount()
		{
			return 5;
		}

		internal int GetDrugCoverageStatusCodeCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
		}

		internal bool HasDrugCoverageStatusCode()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
		}

		internal DrugCoverageStatusCodeType2 NewDrugCoverageStatusCode()
		{
			return new DrugCoverageStatusCodeType2();
		}

		internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeAt(int index)
		{
			// The code element is read as text. Editing the returned value does not update the
			// document; use ReplaceDrugCoverageStatusCodeAt for that.
			return new DrugCoverageStatusCodeType2(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index)));
		}

		internal System.Xml.XmlNode GetStartingDrugCoverageStatusCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
		}

		internal System.Xml.XmlNode GetAdvancedDrugCoverageStatusCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", curNode);
		}

		internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new DrugCoverageStatusCodeType2(curNode.InnerText);
		}

		internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCode()
		{
			return GetDrugCoverageStatusCodeAt(0);
		}

		internal void RemoveDrugCoverageStatusCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index);
		}

		/// <summary>
		/// This removes every DrugCoverageStatusCode child, up to the schema limit of five, by
		/// repeatedly deleting index 0 until HasDrugCoverageStatusCode is false.
		/// </summary>
		internal void RemoveDrugCoverageStatusCode()
		{
			while (HasDrugCoverageStatusCode())
			{
			RemoveDrugCoverageStatusCodeAt(0);
			}
		}

		/// <summary>
		/// A null code is skipped and null is returned, so the count stays unchanged.
		/// </summary>
		internal System.Xml.XmlNode AddDrugCoverageStatusCode(DrugCoverageStatusCodeType2 newValue)
		{
			if(newValue.IsNull()==false)
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", newValue.ToString());
			return null;
		}

		internal void InsertDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index)
		{
			if(newValue.IsNull()==false)
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
		}

		/// <summary>
		/// This does not check IsNull before writing the value's text.
		/// </summary>
		internal void ReplaceDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
		}

		static internal int PriorAuthorizationStatusMinCount
		{
			get
			{
				return 0;
			}
		}

		static internal int PriorAuthorizationStatusMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int PriorAuthorizationStatusCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
			}
		}

		internal PriorAuthorizationStatusType PriorAuthorizationStatus
		{
			get
			{
				return GetPriorAuthorizationStatusAt(0);
			}
		}
		static internal int GetPriorAuthorizationStatusMinCount()
		{
			return 0;
		}

		static internal int GetPriorAuthorizationStatusMaxCount()
		{
			return 1;
		}

		internal int GetPriorAuthorizationStatusCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
		}

		internal bool HasPriorAuthorizationStatus()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
		}

		internal PriorAuthorizationStatusType NewPriorAuthorizationStatus()
		{
			return new PriorAuthorizationStatusType();
		}

		internal PriorAuthorizationStatusType GetPriorAuthorizationStatusAt(int index)
		{
			return new PriorAuthorizationStatusType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index)));
		}

		internal System.Xml.XmlNode GetStartingPriorAuthorizationStatusCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
		}

		internal System.Xml.XmlNode GetAdvancedPriorAuthorizationStatusCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", curNode);
		}

		internal PriorAuthorizationStatusType GetPriorAuthorizationStatusValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new PriorAuthorizationStatusType(curNode.InnerText);
		}

		internal PriorAuthorizationStatusType GetPriorAuthorizationStatus()
		{
			return GetPriorAuthorizationStatusAt(0);
		}

		internal void RemovePriorAuthorizationStatusAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index);
		}

		/// <summary>
		/// This removes only index 0, which matches the schema limit of one
		/// PriorAuthorizationStatus.
		/// </summary>
		internal void RemovePriorAuthorizationStatus()
		{
			RemovePriorAuthorizationStatusAt(0);
		}

		internal System.Xml.XmlNode AddPriorAuthorizationStatus(PriorAuthorizationStatusType newValue)
		{
			if(newValue.IsNull()==false)
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", newValue.ToString());
			return null;
		}

		internal void InsertPriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index)
		{
			if(newValue.IsNull()==false)
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
		}

		internal void ReplacePriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
		}

		static internal int StructuredSIGMinCount
		{
			get
			{
				return 0;
			}
		}

		/// <summary>
		/// Int32.MaxValue stands for the schema's "unbounded" maxOccurs on StructuredSIG.
		/// </summary>
		static internal int StructuredSIGMaxCount
		{
			get
			{
				return System.Int32.MaxValue;
			}
		}

		internal int StructuredSIGCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
			}
		}

		/// <summary>
		/// This returns only the first StructuredSIG. Use MyStructuredSIGs or the cursor methods to
		/// read all of them.
		/// </summary>
		internal SIGType StructuredSIG
		{
			get
			{
				return GetStructuredSIGAt(0);
			}
		}
		static internal int GetStructuredSIGMinCount()
		{
			return 0;
		}

		/// <summary>
		/// Int32.MaxValue stands for the schema's unbounded limit, so callers comparing counts
		/// against this never hit a cap.
		/// </summary>
		static internal int GetStructuredSIGMaxCount()
		{
			return System.Int32.MaxValue;
		}

		internal int GetStructuredSIGCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
		}

		internal bool HasStructuredSIG()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
		}

		internal SIGType NewStructuredSIG()
		{
			return new SIGType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("StructuredSIG", "http://www.surescripts.com/messaging"));
		}

		internal SIGType GetStructuredSIGAt(int index)
		{
			return new SIGType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index));
		}

		internal System.Xml.XmlNode GetStartingStructuredSIGCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
		}

		internal System.Xml.XmlNode GetAdvancedStructuredSIGCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", curNode);
		}

		internal SIGType GetStructuredSIGValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new SIGType(curNode);
		}

		internal SIGType GetStructuredSIG()
		{
			return GetStructuredSIGAt(0);
		}

		internal void RemoveStructuredSIGAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index);
		}

		/// <summary>
		/// StructuredSIG has no upper bound, so this keeps removing index 0 until none remain. It
		/// always removes index 0 because the remaining children shift down after each removal.
		/// </summary>
		internal void RemoveStructuredSIG()
		{
			while (HasStructuredSIG())
			{
			RemoveStructuredSIGAt(0);
			}
		}

		internal System.Xml.XmlNode AddStructuredSIG(SIGType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "StructuredSIG", newValue);
		}

		internal void InsertStructuredSIGAt(SIGType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
		}

		internal void ReplaceStructuredSIGAt(SIGType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
		}

#endregion
#region Collections

		/// <summary>
		/// A dynamic collection of child elements named DrugDescription which are instances of an__105M
		/// </summary>
		internal class DrugDescriptionCollection : IEnumerable
		{
			RefillRequestPrescribedMedicationType parent;
			internal RefillRequestPrescribedMedicationType Parent { set { this.parent = value; } }

			/// <summary>
			/// The explicit interface method forwards to the typed GetEnumerator, so foreach in C#
			/// binds to the typed one.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Gets an enumerator for the collection.  You can use this enumerator to enumerate each
			/// DrugDescription in the collection.
			/// </summary>
			internal DrugDescriptionEnumerator GetEnumerator()
			{
				return new DrugDescriptionEnumerator(this.parent);
			}
		}

		/// <summary>
		/// An enumerator to enumerate DrugDescription instances in the collection
		/// </summary>
		internal class DrugDescriptionEnumerator : IEnumerator
		{
			int nIndex;
			readonly RefillRequestPrescribedMedicationType parent;
			internal DrugDescriptionEnumerator(RefillRequestPrescribedMedicationType par)
			{
				this.parent = par;
				// The index starts at -1, so MoveNext must be called before Current. Reading
				// Current first asks the parent for index -1.
				nIndex = -1;
			}
			/// <summary>
			/// Gets the current DrugDescription in the collection
			/// </summary>
			internal an__105M Current
			{
				get
				{
					// This builds a new value from the DOM on each read, so changing the returned
					// value does not change the element.
					return (this.parent.GetDrugDescriptionAt(nIndex));
				}
			}
			/// <summary>
			/// Reset the cursor to the beginning of the collection
			/// </summary>
			public void Reset()
			{
				// Reset puts the index back to -1, so MoveNext must be called again before reading
				// Current.
				nIndex = -1;
			}
			/// <summary>
			/// This is the untyped IEnumerator view, delegating to the typed Current. foreach over
			/// the non-generic interface yields boxed objects.
			/// </summary>
			object IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
			/// <summary>
			/// Advances the enumerator to the next DrugDescription of the collection
			/// </summary>
			public bool MoveNext()
			{
				// The count is read from the DOM on every step, so the enumeration is live. If
				// children are added or removed while enumerating, items are skipped or repeated,
				// because nIndex is not adjusted.
				nIndex++;
				// MoveNext returns false once nIndex reaches the live count. With zero children
				// the first call already returns false.
				return (nIndex < parent.DrugDescriptionCount);
			}
		}
		/// <summary>
		/// A dynamic collection of child elements named DrugCoded which are instances of DrugCodedType
		/// </summary>
		internal class DrugCodedCollection : IEnumerable
		{
			RefillRequestPrescribedMedicationType parent;
			internal RefillRequestPrescribedMedicationType Parent { set { this.parent = value; } }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Gets an enumerator for the collection.  You can use this enumerator to enumerate each
			/// DrugCoded in the collection.
			/// </summary>
			internal DrugCodedEnumerator GetEnumerator()
			{
				return new DrugCodedEnumerator(this.parent);
			}
		}

		/// <summary>
		/// An enumerator to enumerate DrugCoded instances in the collection
		/// </summary>
		internal class DrugCodedEnumerator : IEnumerator
		{
			int nIndex;
			readonly RefillRequestPrescribedMedicationType parent;
			internal DrugCodedEnumerator(RefillRequestPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Gets the current DrugCoded in the collection
			/// </summary>
			internal DrugCodedType Current
			{
				get
				{
					return (this.parent.GetDrugCodedAt(nIndex));
				}
			}
			/// <summary>
			/// Reset the cursor to the beginning of the collection
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			object IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
			/// <summary>
			/// Advances the enumerator to the next DrugCoded of the collection
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DrugCodedCount);
			}
		}
		/// <summary>
		/// A dynamic collection of child elements named Quantity which are instances of QuantityType
		/// </summary>
		internal class QuantityCollection : IEnumerable
		{
			RefillRequestPrescribedMedicationType parent;
			internal RefillRequestPrescribedMedicationType Parent { set { this.parent = value; } }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Gets an enumerator for the collection.  You can use this enumerator to enumerate each
			/// Quantity in the collection.
			/// </summary>
			internal QuantityEnumerator GetEnumerator()
			{
				return new QuantityEnumerator(this.parent);
			}
		}

		/// <summary>
		/// An enumerator to enumerate Quantity instances in the collection
		/// </summary>
		internal class QuantityEnumerator : IEnumerator
		{
			int nIndex;
			readonly RefillRequestPrescribedMedicationType parent;
			internal QuantityEnumerator(RefillRequestPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Gets the current Quantity in the collection
			/// </summary>
			internal QuantityType Current
			{
				get
				{
					return (this.parent.GetQuantityAt(nIndex));
				}
			}
			/// <summary>
			/// Reset the cursor to the beginning of the collection
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			object IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
			/// <summary>
			/// Advances the enumerator to the next Quantity of the collection
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.QuantityCount);
			}
		}
		/// <summary>
		/// A dynamic collection of child elements named DaysSupply which are instances of n__3M
		/// </summary>
		internal class DaysSupplyCollection : IEnumerable
		{
			RefillRequestPrescribedMedicationType parent;
			internal RefillRequestPrescribedMedicationType Parent { set { this.parent = value; } }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Gets an enumerator for the collection.  You can use this enumerator to enumerate each
			/// DaysSupply in the collection.
			/// </summary>
			internal DaysSupplyEnumerator GetEnumerator()
			{
				return new DaysSupplyEnumerator(this.parent);
			}
		}

		/// <summary>
		/// An enumerator to enumerate DaysSupply instances in the collection
		/// </summary>
		internal class DaysSupplyEnumerator : IEnumerator
		{
			int nIndex;
			readonly RefillRequestPrescribedMedicationType parent;
			internal DaysSupplyEnumerator(RefillRequestPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Gets the current DaysSupply in the collection
			/// </summary>
			internal n__3M Current
			{
				get
				{
					return (this.parent.GetDaysSupplyAt(nIndex));
				}
			}
			/// <summary>
			/// Reset the cursor to the beginning of the collection
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			object IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
			/// <summary>
			/// Advances the enumerator to the next DaysSupply of the collection
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DaysSupplyCount);
			}
		}
		/// <summary>
		/// A dynamic collection of child elements named Directions which are instances of an__140M
		/// </summary>
		internal class DirectionsCollection : IEnumerable
		{
			RefillRequestPrescribedMedicationType parent;
			internal RefillRequestPrescribedMedicationType Parent { set { this.parent = value; } }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Gets an enumerator for the collection.  You can use this enumerator to enumerate each
			/// Directions in the collection.
			/// </summary>
			internal DirectionsEnumerator GetEnumerator()
			{
				return new DirectionsEnumerator(this.parent);
			}
		}

		/// <summary>
		/// An enumerator to enumerate Directions instances in the collection
		/// </summary>
		internal class DirectionsEnumerator : IEnumerator
		{
			int nIndex;
			readonly RefillRequestPrescribedMedicationType parent;
			internal DirectionsEnumerator(RefillRequestPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Gets the current Directions in the collection
			/// </summary>
			internal an__140M Current
			{
				get
				{
					return (this.parent.GetDirectionsAt(nIndex));
				}
			}
			/// <summary>
			/// Reset the cursor to the beginning of the collection
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			object IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
			/// <summary>
			/// Advances the enumerator to the next Directions of the collection
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DirectionsCount);
			}
		}
		/// <summary>
		/// A dynamic collection of child elements named Note which are instances of an__210
		/// </summary>
		internal class NoteCollection : IEnumerable
		{
			RefillRequestPrescribedMedicationType parent;
			internal RefillRequestPrescribedMedicationType Parent { set { this.parent = value; } }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Gets an enumerator for the collection.  You can use this enumerator to enumerate each
			/// Note in the collection.
			/// </summary>
			internal NoteEnumerator GetEnumerator()
			{
				return new NoteEnumerator(this.parent);
			}
		}

		/// <summary>
		/// An enumerator to enumerate Note instances in the collection
		/// </summary>
		internal class NoteEnumerator : IEnumerator
		{
			int nIndex;
			readonly RefillRequestPrescribedMedicationType parent;
			internal NoteEnumerator(RefillRequestPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Gets the current Note in the collection
			/// </summary>
			internal an__210 Current
			{
				get
				{
					return (this.parent.GetNoteAt(nIndex));
				}
			}
			/// <summary>
			/// Reset the cursor to the beginning of the collection
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			object IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
			/// <summary>
			/// Advances the enumerator to the next Note of the collection
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.NoteCount);
			}
		}
		/// <summary>
		/// A dynamic collection of child elements named Refills which are instances of RefillsType4
		/// </summary>
		internal class RefillsCollection : IEnumerable
		{
			RefillRequestPrescribedMedicationType parent;
			internal RefillRequestPrescribedMedicationType Parent { set { this.parent = value; } }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Gets an enumerator for the collection.  You can use this enumerator to enumerate each
			/// Refills in the collection.
			/// </summary>
			internal RefillsEnumerator GetEnumerator()
			{
				return new RefillsEnumerator(this.parent);
			}
		}

		/// <summary>
		/// An enumerator to enumerate Refills instances in the collection
		/// </summary>
		internal class RefillsEnumerator : IEnumerator
		{
			int nIndex;
			readonly RefillRequestPrescribedMedicationType parent;
			internal RefillsEnumerator(RefillRequestPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Gets the current Refills in the collection
			/// </summary>
			internal RefillsType4 Current
			{
				get
				{
					return (this.parent.GetRefillsAt(nIndex));
				}
			}
			/// <summary>
			/// Reset the cursor to the beginning of the collection
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			object IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
			/// <summary>
			/// Advances the enumerator to the next Refills of the collection
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.RefillsCount);
			}
		}
		/// <summary>
		/// A dynamic collection of child elements named Substitutions which are instances of SubstitutionsType3
		/// </summary>
		internal class SubstitutionsCollection : IEnumerable
		{
			RefillRequestPrescribedMedicationType parent;
			internal RefillRequestPrescribedMedicationType Parent { set { this.parent = value; } }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Gets an enumerator for the collection.  You can use this enumerator to enumerate each
			/// Substitutions in the collection.
			/// </summary>
			internal SubstitutionsEnumerator GetEnumerator()
			{
				return new SubstitutionsEnumerator(this.parent);
			}
		}

		/// <summary>
		/// An enumerator to enumerate Substitutions instances in the collection
		/// </summary>
		internal class SubstitutionsEnumerator : IEnumerator
		{
			int nIndex;
			readonly RefillRequestPrescribedMedicationType parent;
			internal SubstitutionsEnumerator(RefillRequestPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Gets the current Substitutions in the collection
			/// </summary>
			internal SubstitutionsType3 Current
			{
				get
				{
					return (this.parent.GetSubstitutionsAt(nIndex));
				}
			}
			/// <summary>
			/// Reset the cursor to the beginning of the collection
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			object IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
			/// <summary>
			/// Advances the enumerator to the next Substitutions of the collection
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.SubstitutionsCount);
			}
		}
		/// <summary>
		/// A dynamic collection of child elements named WrittenDate which are instances of DateType
		/// </summary>
		internal class WrittenDateCollection : IEnumerable
		{
			RefillRequestPrescribedMedicationType parent;
			internal RefillRequestPrescribedMedicationType Parent { set { this.parent = value; } }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Gets an enumerator for the collection.  You can use this enumerator to enumerate each
			/// WrittenDate in the collection.
			/// </summary>
			internal WrittenDateEnumerator GetEnumerator()
			{
				return new WrittenDateEnumerator(this.parent);
			}
		}

		/// <summary>
		/// An enumerator to enumerate WrittenDate instances in the collection
		/// </summary>
		internal class WrittenDateEnumerator : IEnumerator
		{
			int nIndex;
			readonly RefillRequestPrescribedMedicationType parent;
			internal WrittenDateEnumerator(RefillRequestPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Gets the current WrittenDate in the collection
			/// </summary>
			internal DateType Current
			{
				get
				{
					return (this.parent.GetWrittenDateAt(nIndex));
				}
			}
			/// <summary>
			/// Reset the cursor to the beginning of the collection
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			object IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
			/// <summary>
			/// Advances the enumerator to the next WrittenDate of the collection
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.WrittenDateCount);
			}
		}
		/// <summary>
		/// A dynamic collection of child elements named LastFillDate which are instances of DateType
		/// </summary>
		internal class LastFillDateCollection : IEnumerable
		{
			RefillRequestPrescribedMedicationType parent;
			internal RefillRequestPrescribedMedicationType Parent { set { this.parent = value; } }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Gets an enumerator for the collection.  You can use this enumerator to enumerate each
			/// LastFillDate in the collection.
			/// </summary>
			internal LastFillDateEnumerator GetEnumerator()
			{
				return new LastFillDateEnumerator(this.parent);
			}
		}

		/// <summary>
		/// An enumerator to enumerate LastFillDate instances in the collection
		/// </summary>
		internal class LastFillDateEnumerator : IEnumerator
		{
			int nIndex;
			readonly RefillRequestPrescribedMedicationType parent;
			internal LastFillDateEnumerator(RefillRequestPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Gets the current LastFillDate in the collection
			/// </summary>
			internal DateType Current
			{
				get
				{
					return (this.parent.GetLastFillDateAt(nIndex));
				}
			}
			/// <summary>
			/// Reset the cursor to the beginning of the collection
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			object IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
			/// <summary>
			/// Advances the enumerator to the next LastFillDate of the collection
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.LastFillDateCount);
			}
		}
		/// <summary>
		/// A dynamic collection of child elements named ExpirationDate which are instances of DateType
		/// </summary>
		internal class ExpirationDateCollection : IEnumerable
		{
			RefillRequestPrescribedMedicationType parent;
			internal RefillRequestPrescribedMedicationType Parent { set { this.parent = value; } }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Gets an enumerator for the collection.  You can use this enumerator to enumerate each
			/// ExpirationDate in the collection.
			/// </summary>
			internal ExpirationDateEnumerator GetEnumerator()
			{
				return new ExpirationDateEnumerator(this.parent);
			}
		}

		/// <summary>
		/// An enumerator to enumerate ExpirationDate instances in the collection
		/// </summary>
		internal class ExpirationDateEnumerator : IEnumerator
		{
			int nIndex;
			readonly RefillRequestPrescribedMedicationType parent;
			internal ExpirationDateEnumerator(RefillRequestPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Gets the current ExpirationDate in the collection
			/// </summary>
			internal DateType Current
			{
				get
				{
					return (this.parent.GetExpirationDateAt(nIndex));
				}
			}
			/// <summary>
			/// Reset the cursor to the beginning of the collection
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			object IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
			/// <summary>
			/// Advances the enumerator to the next ExpirationDate of the collection
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.ExpirationDateCount);
			}
		}
		/// <summary>
		/// A dynamic collection of child elements named EffectiveDate which are instances of DateType
		/// </summary>
		internal class EffectiveDateCollection : IEnumerable
		{
			RefillRequestPrescribedMedicationType parent;
			internal RefillRequestPrescribedMedicationType Parent { set { this.parent = value; } }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Gets an enumerator for the collection.  You can use this enumerator to enumerate each
			/// EffectiveDate in the collection.
			/// </summary>
			internal EffectiveDateEnumerator GetEnumerator()
			{
				return new EffectiveDateEnumerator(this.parent);
			}
		}

		/// <summary>
		/// An enumerator to enumerate EffectiveDate instances in the collection
		/// </summary>
		internal class EffectiveDateEnumerator : IEnumerator
		{
			int nIndex;
			readonly RefillRequestPrescribedMedicationType parent;
			internal EffectiveDateEnumerator(RefillRequestPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Gets the current EffectiveDate in the collection
			/// </summary>
			internal DateType Current
			{
				get
				{
					return (this.parent.GetEffectiveDateAt(nIndex));
				}
			}
			/// <summary>
			/// Reset the cursor to the beginning of the collection
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			object IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
			/// <summary>
			/// Advances the enumerator to the next EffectiveDate of the collection
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.EffectiveDateCount);
			}
		}
		/// <summary>
		/// A dynamic collection of child elements named PeriodEnd which are instances of DateType
		/// </summary>
		internal class PeriodEndCollection : IEnumerable
		{
			RefillRequestPrescribedMedicationType parent;
			internal RefillRequestPrescribedMedicationType Parent { set { this.parent = value; } }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Gets an enumerator for the collection.  You can use this enumerator to enumerate each
			/// PeriodEnd in the collection.
			/// </summary>
			internal PeriodEndEnumerator GetEnumerator()
			{
				return new PeriodEndEnumerator(this.parent);
			}
		}

		/// <summary>
		/// An enumerator to enumerate PeriodEnd instances in the collection
		/// </summary>
		internal class PeriodEndEnumerator : IEnumerator
		{
			int nIndex;
			readonly RefillRequestPrescribedMedicationType parent;
			internal PeriodEndEnumerator(RefillRequestPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Gets the current PeriodEnd in the collection
			/// </summary>
			internal DateType Current
			{
				get
				{
					return (this.parent.GetPeriodEndAt(nIndex));
				}
			}
			/// <summary>
			/// Reset the cursor to the beginning of the collection
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			object IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
			/// <summary>
			/// Advances the enumerator to the next PeriodEnd of the collection
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.PeriodEndCount);
			}
		}
		/// <summary>
		/// A dynamic collection of child elements named DeliveredOnDate which are instances of DateType
		/// </summary>
		internal class DeliveredOnDateCollection : IEnumerable
		{
			RefillRequestPrescribedMedicationType parent;
			internal RefillRequestPrescribedMedicationType Parent { set { this.parent = value; } }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Gets an enumerator for the collection.  You can use this enumerator to enumerate each
			/// DeliveredOnDate in the collection.
			/// </summary>
			internal DeliveredOnDateEnumerator GetEnumerator()
			{
				return new DeliveredOnDateEnumerator(this.parent);
			}
		}

		/// <summary>
		/// An enumerator to enumerate DeliveredOnDate instances in the collection
		/// </summary>
		internal class DeliveredOnDateEnumerator : IEnumerator
		{
			int nIndex;
			readonly RefillRequestPrescribedMedicationType parent;
			internal DeliveredOnDateEnumerator(RefillRequestPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Gets the current DeliveredOnDate in the collection
			/// </summary>
			internal DateType Current
			{
				get
				{
					return (this.parent.GetDeliveredOnDateAt(nIndex));
				}
			}
			/// <summary>
			/// Reset the cursor to the beginning of the collection
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			object IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
			/// <summary>
			/// Advances the enumerator to the next DeliveredOnDate of the collection
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DeliveredOnDateCount);
			}
		}
		/// <summary>
		/// A dynamic collection of child elements named DateValidated which are instances of DateType
		/// </summary>
		internal class DateValidatedCollection : IEnumerable
		{
			RefillRequestPrescribedMedicationType parent;
			internal RefillRequestPrescribedMedicationType Parent { set { this.parent = value; } }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Gets an enumerator for the collection.  You can use this enumerator to enumerate each
			/// DateValidated in the collection.
			/// </summary>
			internal DateValidatedEnumerator GetEnumerator()
			{
				return new DateValidatedEnumerator(this.parent);
			}
		}

		/// <summary>
		/// An enumerator to enumerate DateValidated instances in the collection
		/// </summary>
		internal class DateValidatedEnumerator : IEnumerator
		{
			int nIndex;
			readonly RefillRequestPrescribedMedicationType parent;
			internal DateValidatedEnumerator(RefillRequestPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Gets the current DateValidated in the collection
			/// </summary>
			internal DateType Current
			{
				get
				{
					return (this.parent.GetDateValidatedAt(nIndex));
				}
			}
			/// <summary>
			/// Reset the cursor to the beginning of the collection
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			object IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
			/// <summary>
			/// Advances the enumerator to the next DateValidated of the collection
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DateValidatedCount);
			}
		}
		/// <summary>
		/// A dynamic collection of child elements named Diagnosis which are instances of DiagnosisType2
		/// </summary>
		internal class DiagnosisCollection : IEnumerable
		{
			RefillRequestPrescribedMedicationType parent;
			internal RefillRequestPrescribedMedicationType Parent { set { this.parent = value; } }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Gets an enumerator for the collection.  You can use this enumerator to enumerate each
			/// Diagnosis in the collection.
			/// </summary>
			internal DiagnosisEnumerator GetEnumerator()
			{
				return new DiagnosisEnumerator(this.parent);
			}
		}

		/// <summary>
		/// An enumerator to enumerate Diagnosis instances in the collection
		/// </summary>
		internal class DiagnosisEnumerator : IEnumerator
		{
			int nIndex;
			readonly RefillRequestPrescribedMedicationType parent;
			internal DiagnosisEnumerator(RefillRequestPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Gets the current Diagnosis in the collection
			/// </summary>
			internal DiagnosisType2 Current
			{
				get
				{
					// This returns a wrapper around the live Diagnosis element. Changes made
					// through it go straight into the document.
					return (this.parent.GetDiagnosisAt(nIndex));
				}
			}
			/// <summary>
			/// Reset the cursor to the beginning of the collection
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			object IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
			/// <summary>
			/// Advances the enumerator to the next Diagnosis of the collection
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DiagnosisCount);
			}
		}
		/// <summary>
		/// A dynamic collection of child elements named PriorAuthorization which are instances of PriorAuthorizationType
		/// </summary>
		internal class PriorAuthorizationCollection : IEnumerable
		{
			RefillRequestPrescribedMedicationType parent;
			internal RefillRequestPrescribedMedicationType Parent { set { this.parent = value; } }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Gets an enumerator for the collection.  You can use this enumerator to enumerate each
			/// PriorAuthorization in the collection.
			/// </summary>
			internal PriorAuthorizationEnumerator GetEnumerator()
			{
				return new PriorAuthorizationEnumerator(this.parent);
			}
		}

		/// <summary>
		/// An enumerator to enumerate PriorAuthorization instances in the collection
		/// </summary>
		internal class PriorAuthorizationEnumerator : IEnumerator
		{
			int nIndex;
			readonly RefillRequestPrescribedMedicationType parent;
			internal PriorAuthorizationEnumerator(RefillRequestPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Gets the current PriorAuthorization in the collection
			/// </summary>
			internal PriorAuthorizationType Current
			{
				get
				{
					return (this.parent.GetPriorAuthorizationAt(nIndex));
				}
			}
			/// <summary>
			/// Reset the cursor to the beginning of the collection
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			object IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
			/// <summary>
			/// Advances the enumerator to the next PriorAuthorization of the collection
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.PriorAuthorizationCount);
			}
		}
		/// <summary>
		/// A dynamic collection of child elements named DrugUseEvaluation which are instances of DrugUseEvaluationType
		/// </summary>
		internal class DrugUseEvaluationCollection : IEnumerable
		{
			RefillRequestPrescribedMedicationType parent;
			internal RefillRequestPrescribedMedicationType Parent { set { this.parent = value; } }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Gets an enumerator for the collection.  You can use this enumerator to enumerate each
			/// DrugUseEvaluation in the collection.
			/// </summary>
			internal DrugUseEvaluationEnumerator GetEnumerator()
			{
				return new DrugUseEvaluationEnumerator(this.parent);
			}
		}

		/// <summary>
		/// An enumerator to enumerate DrugUseEvaluation instances in the collection
		/// </summary>
		internal class DrugUseEvaluationEnumerator : IEnumerator
		{
			int nIndex;
			readonly RefillRequestPrescribedMedicationType parent;
			internal DrugUseEvaluationEnumerator(RefillRequestPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Gets the current DrugUseEvaluation in the collection
			/// </summary>
			internal DrugUseEvaluationType Current
			{
				get
				{
					return (this.parent.GetDrugUseEvaluationAt(nIndex));
				}
			}
			/// <summary>
			/// Reset the cursor to the beginning of the collection
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			object IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
			/// <summary>
			/// Advances the enumerator to the next DrugUseEvaluation of the collection
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DrugUseEvaluationCount);
			}
		}
		/// <summary>
		/// A dynamic collection of child elements named DrugCoverageStatusCode which are instances of DrugCoverageStatusCodeType2
		/// </summary>
		internal class DrugCoverageStatusCodeCollection : IEnumerable
		{
			RefillRequestPrescribedMedicationType parent;
			internal RefillRequestPrescribedMedicationType Parent { set { this.parent = value; } }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Gets an enumerator for the collection.  You can use this enumerator to enumerate each
			/// DrugCoverageStatusCode in the collection.
			/// </summary>
			internal DrugCoverageStatusCodeEnumerator GetEnumerator()
			{
				return new DrugCoverageStatusCodeEnumerator(this.parent);
			}
		}

		/// <summary>
		/// An enumerator to enumerate DrugCoverageStatusCode instances in the collection
		/// </summary>
		internal class DrugCoverageStatusCodeEnumerator : IEnumerator
		{
			int nIndex;
			readonly RefillRequestPrescribedMedicationType parent;
			internal DrugCoverageStatusCodeEnumerator(RefillRequestPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Gets the current DrugCoverageStatusCode in the collection
			/// </summary>
			internal DrugCoverageStatusCodeType2 Current
			{
				get
				{
					return (this.parent.GetDrugCoverageStatusCodeAt(nIndex));
				}
			}
			/// <summary>
			/// Reset the cursor to the beginning of the collection
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			object IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
			/// <summary>
			/// Advances the enumerator to the next DrugCoverageStatusCode of the collection
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DrugCoverageStatusCodeCount);
			}
		}
		/// <summary>
		/// A dynamic collection of child elements named PriorAuthorizationStatus which are instances of PriorAuthorizationStatusType
		/// </summary>
		internal class PriorAuthorizationStatusCollection : IEnumerable
		{
			RefillRequestPrescribedMedicationType parent;
			internal RefillRequestPrescribedMedicationType Parent { set { this.parent = value; } }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Gets an enumerator for the collection.  You can use this enumerator to enumerate each
			/// PriorAuthorizationStatus in the collection.
			/// </summary>
			internal PriorAuthorizationStatusEnumerator GetEnumerator()
			{
				return new PriorAuthorizationStatusEnumerator(this.parent);
			}
		}

		/// <summary>
		/// An enumerator to enumerate PriorAuthorizationStatus instances in the collection
		/// </summary>
		internal class PriorAuthorizationStatusEnumerator : IEnumerator
		{
			int nIndex;
			readonly RefillRequestPrescribedMedicationType parent;
			internal PriorAuthorizationStatusEnumerator(RefillRequestPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Gets the current PriorAuthorizationStatus in the collection
			/// </summary>
			internal PriorAuthorizationStatusType Current
			{
				get
				{
					return (this.parent.GetPriorAuthorizationStatusAt(nIndex));
				}
			}
			/// <summary>
			/// Reset the cursor to the beginning of the collection
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			object IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
			/// <summary>
			/// Advances the enumerator to the next PriorAuthorizationStatus of the collection
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.PriorAuthorizationStatusCount);
			}
		}
		/// <summary>
		/// A dynamic collection of child elements named StructuredSIG which are instances of SIGType
		/// </summary>
		internal class StructuredSIGCollection : IEnumerable
		{
			RefillRequestPrescribedMedicationType parent;
			internal RefillRequestPrescribedMedicationType Parent { set { this.parent = value; } }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Gets an enumerator for the collection.  You can use this enumerator to enumerate each
			/// StructuredSIG in the collection.
			/// </summary>
			internal StructuredSIGEnumerator GetEnumerator()
			{
				return new StructuredSIGEnumerator(this.parent);
			}
		}

		/// <summary>
		/// An enumerator to enumerate StructuredSIG instances in the collection
		/// </summary>
		internal class StructuredSIGEnumerator : IEnumerator
		{
			int nIndex;
			readonly RefillRequestPrescribedMedicationType parent;
			internal StructuredSIGEnumerator(RefillRequestPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Gets the current StructuredSIG in the collection
			/// </summary>
			internal SIGType Current
			{
				get
				{
					return (this.parent.GetStructuredSIGAt(nIndex));
				}
			}
			/// <summary>
			/// Reset the cursor to the beginning of the collection
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			object IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
			/// <summary>
			/// Advances the enumerator to the next StructuredSIG of the collection
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.StructuredSIGCount);
			}
		}
#endregion
	}
}
