using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    /// <summary>
    /// Represents data that is specific to the RxFill transaction.
    /// </summary>
    internal class RxFillType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
    {
        internal RxFillType.RequestCollection MyRequests = new RxFillType.RequestCollection();
        internal RxFillType.FillStatusCollection MyFillStatuss = new RxFillType.FillStatusCollection();
        internal RxFillType.PharmacyCollection MyPharmacys = new RxFillType.PharmacyCollection();
        internal RxFillType.PrescriberCollection MyPrescribers = new RxFillType.PrescriberCollection();
        internal RxFillType.SupervisorCollection MySupervisors = new RxFillType.SupervisorCollection();
        internal RxFillType.FacilityCollection MyFacilitys = new RxFillType.FacilityCollection();
        internal RxFillType.PatientCollection MyPatients = new RxFillType.PatientCollection();
        internal RxFillType.MedicationPrescribedCollection MyMedicationPrescribeds = new RxFillType.MedicationPrescribedCollection();
        internal RxFillType.MedicationDispensedCollection MyMedicationDispenseds = new RxFillType.MedicationDispensedCollection();

        internal RxFillType(XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }

        internal RxFillType(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }

        internal RxFillType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
        {
            SetCollectionParents();
        }

        internal RxFillType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Adjusts the prefix of this node and all chilren recursively
        /// to work with the specified tag desriptors. 
        /// </summary>
        internal override void AdjustPrefix()
        {

            // Each child kind gets its own pass, in the order Request, FillStatus, Pharmacy,
            // Prescriber, Supervisor, Facility, Patient, MedicationPrescribed,
            // MedicationDispensed. Every matching element in this namespace is visited, not only
            // the first, so repeated children are also adjusted.
            for (XmlNode tempNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Request"); tempNode != null; tempNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Request", tempNode))
            {

                // The child's own prefix is adjusted first, then the child is wrapped in its typed
                // class so that its own AdjustPrefix can recurse into its descendants. Reversing
                // the two steps would leave the child element itself unadjusted.
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(tempNode, true);
                (new ShortRequestType(tempNode)).AdjustPrefix();
            }

            // Same two-step pattern as the Request pass, applied to every FillStatus child, which
            // is wrapped as FillStatusType for the recursive step.
            for (XmlNode tempNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "FillStatus"); tempNode != null; tempNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "FillStatus", tempNode))
            {

                // The node is adjusted before it is wrapped, so FillStatusType starts its
                // recursion from an element that already has the adjusted prefix.
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(tempNode, true);
                (new FillStatusType(tempNode)).AdjustPrefix();
            }

            // Pharmacy children are wrapped as MandatoryAddressPharmacyType, which is the same
            // type that the Pharmacy accessors return.
            for (XmlNode tempNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy"); tempNode != null; tempNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", tempNode))
            {

                // The prefix is adjusted before the recursive call, as in the other passes.
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(tempNode, true);
                (new MandatoryAddressPharmacyType(tempNode)).AdjustPrefix();
            }

            // Prescriber children recurse through PrescriberRxFillType, so any prefix rules below
            // a Prescriber come from that class.
            for (XmlNode tempNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber"); tempNode != null; tempNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", tempNode))
            {

                // Adjusting here and then recursing keeps the prescriber element consistent with
                // its descendants.
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(tempNode, true);
                (new PrescriberRxFillType(tempNode)).AdjustPrefix();
            }

            // Supervisor is optional (0..1), so when it is absent this loop body never runs.
            for (XmlNode tempNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor"); tempNode != null; tempNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", tempNode))
            {

                // The prefix is adjusted first, then the node is wrapped as SupervisorRxFillType
                // for the recursive step.
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(tempNode, true);
                (new SupervisorRxFillType(tempNode)).AdjustPrefix();
            }

            // Facility children are wrapped as FaciltyType, using the spelling of the type as it
            // is declared. The element name searched for is "Facility".
            for (XmlNode tempNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Facility"); tempNode != null; tempNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Facility", tempNode))
            {

                // Facility is optional (0..1). When it is present, it is adjusted before its
                // children.
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(tempNode, true);
                (new FaciltyType(tempNode)).AdjustPrefix();
            }

            // Patient children recurse through PatientType.
            for (XmlNode tempNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Patient"); tempNode != null; tempNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Patient", tempNode))
            {

                // The prefix is adjusted first, then the recursive call runs on the same node.
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(tempNode, true);
                (new PatientType(tempNode)).AdjustPrefix();
            }

            // MedicationPrescribed children are wrapped as RxFillMedicationType, which differs
            // from the type used for MedicationDispensed.
            for (XmlNode tempNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed"); tempNode != null; tempNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", tempNode))
            {

                // The prefix is adjusted before the recursive call, as in every pass.
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(tempNode, true);
                (new RxFillMedicationType(tempNode)).AdjustPrefix();
            }

            // MedicationDispensed children are wrapped as RxFillDispensedMedicationType for the
            // recursive step.
            for (XmlNode tempNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed"); tempNode != null; tempNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed", tempNode))
            {

                // This is the last pass. Once it finishes, every known child kind and its subtree
                // has been adjusted.
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(tempNode, true);
                (new RxFillDispensedMedicationType(tempNode)).AdjustPrefix();
            }
        }

        /// <summary>
        /// Adds a hidden xml attribute that specifies the type of response.
        /// </summary>
        internal void SetXsiType()
        {
            // The cast assumes domNode is an element. If this instance wraps a non-element node,
            // the cast throws InvalidCastException.
            XmlElement root = (XmlElement)domNode;
            // This writes the attribute "type" in the XML Schema instance namespace with the value
            // "RxFill". The DOM picks or reuses a prefix for that namespace. Calling the method
            // again overwrites the value rather than adding a second attribute.
            root.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "RxFill");
        }

        /// <summary>
        /// Every constructor calls this method. Each collection gets a reference back to this
        /// instance, and the enumerators it creates read their counts and items from that instance.
        /// </summary>
        private void SetCollectionParents()
        {
            // Without this assignment, RequestCollection would hand its enumerator a null parent,
            // and the first MoveNext would throw NullReferenceException.
            MyRequests.Parent = this;
            // Links the FillStatus collection to this instance so that its enumerators count and
            // read FillStatus children here.
            MyFillStatuss.Parent = this;
            // Links the Pharmacy collection to this instance.
            MyPharmacys.Parent = this;
            // Links the Prescriber collection to this instance.
            MyPrescribers.Parent = this;
            // Links the Supervisor collection to this instance.
            MySupervisors.Parent = this;
            // Links the Facility collection to this instance.
            MyFacilitys.Parent = this;
            // Links the Patient collection to this instance.
            MyPatients.Parent = this;
            // Links the MedicationPrescribed collection to this instance.
            MyMedicationPrescribeds.Parent = this;
            // Links the MedicationDispensed collection to this instance.
            MyMedicationDispenseds.Parent = this;
        }

        /// <summary>
        /// Request is optional, so its schema minimum is 0. This value is not checked by any add,
        /// insert or remove method here.
        /// </summary>
        internal static int RequestMinCount
        {
            get { return 0; }
        }

        /// <summary>
        /// At most one Request is expected. AddRequest and InsertRequestAt still append or insert
        /// further elements without checking this limit.
        /// </summary>
        internal static int RequestMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Gets the number of Request nodes.
        /// </summary>
        internal int RequestCount
        {
            // This counts only element children named Request in the messaging namespace. A
            // Request element in another namespace is not counted.
            get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Request"); }
        }

        /// <summary>
        /// Gets the first Request element.
        /// </summary>
        internal ShortRequestType Request
        {
            // This property is the same as GetRequestAt(0). It does not return null, so reading it
            // when no Request is present depends on what GetDomChildAt does with a missing index.
            get { return GetRequestAt(0); }
        }

        /// <summary>
        /// Gets the minimum number of Request elements. This is a constant.
        /// </summary>
        /// <returns>
        /// Minimum number of observed Request elements.
        /// </returns>
        internal static int GetRequestMinCount()
        {
            // This mirrors RequestMinCount and must be kept equal to it.
            return 0;
        }

        /// <summary>
        /// Gets the maximum number of Request elements. This is a constant.
        /// </summary>
        /// <returns>
        /// Maximum number of observed Request elements.
        /// </returns>
        internal static int GetRequestMaxCount()
        {
            // This mirrors RequestMaxCount and must be kept equal to it.
            return 1;
        }

        /// <summary>
        /// Gets the number of Request elements.
        /// </summary>
        /// <returns>
        /// Number of observed Request elements.
        /// </returns>
        internal int GetRequestCount()
        {
            // The count is read from the DOM on each call and is never cached, so it always
            // reflects the latest edits.
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Request");
        }

        /// <summary>
        /// Determines whether the Request element exists.
        /// </summary>
        /// <returns>
        /// true if the element exists, false otherwise.
        /// </returns>
        internal bool HasRequest()
        {
            // Use this method before the Request property or GetRequest to avoid reading a missing
            // element.
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Request");
        }

        /// <summary>
        /// Creates a Request element.
        /// </summary>
        /// <returns>
        /// A new instance of the <c>ShortRequestType</c> data type.
        /// </returns>
        /// <remarks>
        /// The new element is <b>NOT</b> automatically added to the
        /// instance document. You must insert the returned object into the
        /// desired location in the instance document.
        /// </remarks>
        internal ShortRequestType NewRequest()
        {
            // The element is created in the owner document of this node, so it can later be
            // inserted here without being imported. It is not attached to the tree until it is
            // added, inserted or used in a replace.
            return new ShortRequestType((XmlNode)domNode.OwnerDocument.CreateElement("Request", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Gets the Request element at the specified index.
        /// </summary>
        /// <param name="index">
        /// Zero-based index of the element to retrieve.
        /// </param>
        /// <returns>
        /// Value of the specified element. A new object
        /// is created each time this method is called.
        /// </returns>
        internal ShortRequestType GetRequestAt(int index)
        {
            // A new wrapper is created on every call. Two calls with the same index return
            // different objects that share the same underlying XmlNode.
            return new ShortRequestType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Request", index));
        }

        /// <summary>
        /// The cursor methods give an alternative to index access. Start here, advance with
        /// GetAdvancedRequestCursor, and stop when the cursor is null. A null start means there are
        /// no Request children.
        /// </summary>
        internal XmlNode GetStartingRequestCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Request");
        }

        /// <summary>
        /// Returns the next Request sibling after curNode, or null after the last one. curNode
        /// should be a node obtained from the start or advance methods.
        /// </summary>
        internal XmlNode GetAdvancedRequestCursor(XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Request", curNode);
        }

        /// <summary>
        /// A null cursor marks the end of the sequence. Reading a value from it throws an
        /// XmlException with the message "Out of range" rather than wrapping null.
        /// </summary>
        internal ShortRequestType GetRequestValueAtCursor(XmlNode curNode)
        {
            // This guard turns a cursor that has run off the end into an XmlException instead of a
            // wrapper around null.
            if (curNode == null) throw new XmlException("Out of range");
            return new ShortRequestType(curNode);
        }

        /// <summary>
        /// Gets the Request element.
        /// </summary>
        /// <returns>
        /// Value of the element. A new object
        /// is created each time this method is called.
        /// If the element does not exist, this method
        /// throws an XmlException.
        /// </returns>
        internal ShortRequestType GetRequest()
        {
            // This is equivalent to the Request property. Both read index 0.
            return GetRequestAt(0);
        }

        /// <summary>
        /// Removes the Request element at the specified index.
        /// </summary>
        /// <param name="index">
        /// Zero-based index of the Request element to remove.
        /// </param>
        internal void RemoveRequestAt(int index)
        {
            // The index counts only Request children, not all child nodes. For example, index 0 is
            // the first Request, even if FillStatus elements come before it.
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Request", index);
        }

        /// <summary>
        /// Removes the Request element.
        /// </summary>
        /// <remarks>
        /// If the element is missing, no exception is thrown,
        /// and no exception is generated. If the Request element is
        /// required, the schema for the surrounding type will be
        /// violated if this method is called.
        /// </remarks>
        internal void RemoveRequest()
        {
            // This removes the first Request only. Any further Request elements stay in place.
            RemoveRequestAt(0);
        }

        /// <summary>
        /// Adds the specified Request element.
        /// </summary>
        /// <param name="newValue">
        /// Element value to add.
        /// </param>
        internal XmlNode AddRequest(ShortRequestType newValue)
        {
            // The element is appended after the existing children, so its position in the document
            // depends on call order rather than schema order. The appended node is returned.
            return AppendDomElement("http://www.surescripts.com/messaging", "Request", newValue);
        }

        /// <summary>
        /// Adds the specified Request element at the specified position.
        /// </summary>
        /// <param name="newValue">
        /// Element value to add.
        /// </param>
        /// <param name="index">
        /// Zero-based index of the new element.
        /// The specified element is inserted <em>before</em>
        /// the element at this index.
        /// </param>
        internal void InsertRequestAt(ShortRequestType newValue, int index)
        {
            // The index is counted among the existing Request children. The new element goes
            // before the Request that is currently at that index.
            InsertDomElementAt("http://www.surescripts.com/messaging", "Request", index, newValue);
        }

        /// <summary>
        /// Replaces the Request element at the specified index with the specified element.
        /// </summary>
        /// <param name="newValue">
        /// New element value.
        /// </param>
        /// <param name="index">
        /// Zero-based index of the element to replace.
        /// </param>
        internal void ReplaceRequestAt(ShortRequestType newValue, int index)
        {
            // The element at the index is swapped for newValue. Other Request children keep their
            // positions.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Request", index, newValue);
        }

        /// <summary>
        /// FillStatus is required (1..1). Removing it or leaving it out gives a document that does
        /// not meet this minimum, and nothing here prevents that.
        /// </summary>
        internal static int FillStatusMinCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Exactly one FillStatus is expected. Add and insert do not enforce this.
        /// </summary>
        internal static int FillStatusMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Gets the number of FillStatus nodes.
        /// </summary>
        internal int FillStatusCount
        {
            // Counts FillStatus elements in the messaging namespace only. The count is read from
            // the DOM on each call.
            get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "FillStatus"); }
        }

        /// <summary>
        /// Gets the first FillStatus element.
        /// </summary>
        internal FillStatusType FillStatus
        {
            // This property is the same as GetFillStatusAt(0) and returns a new wrapper on each
            // read.
            get { return GetFillStatusAt(0); }
        }

        /// <summary>
        /// Gets the minimum number of FillStatus elements. This is a constant.
        /// </summary>
        /// <returns>
        /// Minimum number of observed FillStatus elements.
        /// </returns>
        internal static int GetFillStatusMinCount()
        {
            // This mirrors FillStatusMinCount and must be kept equal to it.
            return 1;
        }

        /// <summary>
        /// Gets the maximum number of FillStatus elements. This is a constant.
        /// </summary>
        /// <returns>
        /// Maximum number of observed FillStatus elements.
        /// </returns>
        internal static int GetFillStatusMaxCount()
        {
            // This mirrors FillStatusMaxCount and must be kept equal to it.
            return 1;
        }

        /// <summary>
        /// Gets the number of FillStatus elements.
        /// </summary>
        /// <returns>
        /// Number of observed FillStatus elements.
        /// </returns>
        internal int GetFillStatusCount()
        {
            // The count is read from the DOM on each call, so it reflects every edit.
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "FillStatus");
        }

        /// <summary>
        /// Determines whether the FillStatus element exists.
        /// </summary>
        /// <returns>
        /// true if the element exists, false otherwise.
        /// </returns>
        internal bool HasFillStatus()
        {
            // The result is true when at least one FillStatus element exists in the messaging
            // namespace.
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "FillStatus");
        }

        /// <summary>
        /// Creates a FillStatus element.
        /// </summary>
        /// <returns>
        /// A new instance of the <c>FillStatusType</c> data type.
        /// </returns>
        /// <remarks>
        /// The new element is <b>NOT</b> automatically added to the
        /// instance document. You must insert the returned object into the
        /// desired location in the instance document.
        /// </remarks>
        internal FillStatusType NewFillStatus()
        {
            // The new element is created in the owner document but left detached until
            // AddFillStatus, InsertFillStatusAt or ReplaceFillStatusAt places it.
            return new FillStatusType((XmlNode)domNode.OwnerDocument.CreateElement("FillStatus", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Gets the FillStatus element at the specified index.
        /// </summary>
        /// <param name="index">
        /// Zero-based index of the element to retrieve.
        /// </param>
        /// <returns>
        /// Value of the specified element. A new object
        /// is created each time this method is called.
        /// </returns>
        internal FillStatusType GetFillStatusAt(int index)
        {
            // The index is counted among FillStatus children only. Every call creates a new
            // wrapper over the same node.
            return new FillStatusType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "FillStatus", index));
        }

        /// <summary>
        /// Returns null when there is no FillStatus child, which ends a cursor loop straight away.
        /// </summary>
        internal XmlNode GetStartingFillStatusCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "FillStatus");
        }

        /// <summary>
        /// Returns null after the last FillStatus sibling.
        /// </summary>
        internal XmlNode GetAdvancedFillStatusCursor(XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "FillStatus", curNode);
        }

        /// <summary>
        /// A null cursor throws XmlException("Out of range").
        /// </summary>
        internal FillStatusType GetFillStatusValueAtCursor(XmlNode curNode)
        {
            // This guard ensures that a cursor which has run off the end is never wrapped.
            if (curNode == null) throw new XmlException("Out of range");
            return new FillStatusType(curNode);
        }

        /// <summary>
        /// Gets the FillStatus element.
        /// </summary>
        /// <returns>
        /// Value of the element. A new object
        /// is created each time this method is called.
        /// If the element does not exist, this method
        /// throws an XmlException.
        /// </returns>
        internal FillStatusType GetFillStatus()
        {
            // This is the same as the FillStatus property.
            return GetFillStatusAt(0);
        }

        /// <summary>
        /// Removes the FillStatus element at the specified index.
        /// </summary>
        /// <param name="index">
        /// Zero-based index of the FillStatus element to remove.
        /// </param>
        internal void RemoveFillStatusAt(int index)
        {
            // The index is counted among FillStatus children only.
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "FillStatus", index);
        }

        /// <summary>
        /// Removes the FillStatus element.
        /// </summary>
        /// <remarks>
        /// If the element is missing, no exception is thrown,
        /// and no exception is generated. If the FillStatus element is
        /// required, the schema for the surrounding type will be
        /// violated if this method is called.
        /// </remarks>
        internal void RemoveFillStatus()
        {
            // This removes only the first FillStatus. Since the element is required, calling this
            // leaves the document below the schema minimum.
            RemoveFillStatusAt(0);
        }

        /// <summary>
        /// Adds the specified FillStatus element.
        /// </summary>
        /// <param name="newValue">
        /// Element value to add.
        /// </param>
        internal XmlNode AddFillStatus(FillStatusType newValue)
        {
            // The element is appended at the end of the children. The schema order of siblings is
            // not restored.
            return AppendDomElement("http://www.surescripts.com/messaging", "FillStatus", newValue);
        }

        /// <summary>
        /// Adds the specified FillStatus element at the specified position.
        /// </summary>
        /// <param name="newValue">
        /// Element value to add.
        /// </param>
        /// <param name="index">
        /// Zero-based index of the new element.
        /// The specified element is inserted <em>before</em>
        /// the element at this index.
        /// </param>
        internal void InsertFillStatusAt(FillStatusType newValue, int index)
        {
            // The new element is placed before the FillStatus at the given index.
            InsertDomElementAt("http://www.surescripts.com/messaging", "FillStatus", index, newValue);
        }

        /// <summary>
        /// Replaces the FillStatus element at the specified index with the specified element.
        /// </summary>
        /// <param name="newValue">
        /// New element value.
        /// </param>
        /// <param name="index">
        /// Zero-based index of the element to replace.
        /// </param>
        internal void ReplaceFillStatusAt(FillStatusType newValue, int index)
        {
            // Only the element at the index is replaced.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "FillStatus", index, newValue);
        }

        /// <summary>
        /// Pharmacy is required (1..1). These bounds are informational and are not enforced here.
        /// </summary>
        internal static int PharmacyMinCount
        {
            get { return 1; }
        }

        /// <summary>
        /// At most one Pharmacy is expected. Nothing here stops a second one from being added.
        /// </summary>
        internal static int PharmacyMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Gets the number of Pharmacy nodes.
        /// </summary>
        internal int PharmacyCount
        {
            // Counts Pharmacy elements in the messaging namespace only, re-read from the DOM on
            // each call.
            get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy"); }
        }

        /// <summary>
        /// Gets the first Pharmacy element.
        /// </summary>
        internal MandatoryAddressPharmacyType Pharmacy
        {
            // This property is the same as GetPharmacyAt(0).
            get { return GetPharmacyAt(0); }
        }

        /// <summary>
        /// Gets the minimum number of Pharmacy elements. This is a constant.
        /// </summary>
        /// <returns>
        /// Minimum number of observed Pharmacy elements.
        /// </returns>
        internal static int GetPharmacyMinCount()
        {
            // This mirrors PharmacyMinCount and must be kept equal to it.
            return 1;
        }

        /// <summary>
        /// Gets the maximum number of Pharmacy elements. This is a constant.
        /// </summary>
        /// <returns>
        /// Maximum number of observed Pharmacy elements.
        /// </returns>
        internal static int GetPharmacyMaxCount()
        {
            // This mirrors PharmacyMaxCount and must be kept equal to it.
            return 1;
        }

        /// <summary>
        /// Gets the number of Pharmacy elements.
        /// </summary>
        /// <returns>
        /// Number of observed Pharmacy elements.
        /// </returns>
        internal int GetPharmacyCount()
        {
            // The count is read from the DOM on each call.
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
        }

        /// <summary>
        /// Determines whether the Pharmacy element exists.
        /// </summary>
        /// <returns>
        /// true if the element exists, false otherwise.
        /// </returns>
        internal bool HasPharmacy()
        {
            // The result is true when at least one Pharmacy element exists.
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
        }

        /// <summary>
        /// Creates a Pharmacy element.
        /// </summary>
        /// <returns>
        /// A new instance of the <c>MandatoryAddressPharmacyType</c> data type.
        /// </returns>
        /// <remarks>
        /// The new element is <b>NOT</b> automatically added to the
        /// instance document. You must insert the returned object into the
        /// desired location in the instance document.
        /// </remarks>
        internal MandatoryAddressPharmacyType NewPharmacy()
        {
            // The element is created in the owner document and must still be inserted by the
            // caller.
            return new MandatoryAddressPharmacyType((XmlNode)domNode.OwnerDocument.CreateElement("Pharmacy", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Gets the Pharmacy element at the specified index.
        /// </summary>
        /// <param name="index">
        /// Zero-based index of the element to retrieve.
        /// </param>
        /// <returns>
        /// Value of the specified element. A new object
        /// is created each time this method is called.
        /// </returns>
        internal MandatoryAddressPharmacyType GetPharmacyAt(int index)
        {
            // The index is counted among Pharmacy children. A new MandatoryAddressPharmacyType
            // wrapper is returned on each call.
            return new MandatoryAddressPharmacyType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index));
        }

        /// <summary>
        /// Returns null when there is no Pharmacy child.
        /// </summary>
        internal XmlNode GetStartingPharmacyCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
        }

        /// <summary>
        /// Returns null after the last Pharmacy sibling.
        /// </summary>
        internal XmlNode GetAdvancedPharmacyCursor(XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", curNode);
        }

        /// <summary>
        /// A null cursor throws XmlException("Out of range").
        /// </summary>
        internal MandatoryAddressPharmacyType GetPharmacyValueAtCursor(XmlNode curNode)
        {
            // This stops a cursor that has run off the end from being wrapped.
            if (curNode == null) throw new XmlException("Out of range");
            return new MandatoryAddressPharmacyType(curNode);
        }

        /// <summary>
        /// Gets the Pharmacy element.
        /// </summary>
        /// <returns>
        /// Value of the element. A new object
        /// is created each time this method is called.
        /// If the element does not exist, this method
        /// throws an XmlException.
        /// </returns>
        internal MandatoryAddressPharmacyType GetPharmacy()
        {
            // This is the same as the Pharmacy property.
            return GetPharmacyAt(0);
        }

        /// <summary>
        /// Removes the Pharmacy element at the specified index.
        /// </summary>
        /// <param name="index">
        /// Zero-based index of the Pharmacy element to remove.
        /// </param>
        internal void RemovePharmacyAt(int index)
        {
            // The index is counted among Pharmacy children only.
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index);
        }

        /// <summary>
        /// Removes the Pharmacy element.
        /// </summary>
        /// <remarks>
        /// If the element is missing, no exception is thrown,
        /// and no exception is generated. If the Pharmacy element is
        /// required, the schema for the surrounding type will be
        /// violated if this method is called.
        /// </remarks>
        internal void RemovePharmacy()
        {
            // This removes the first Pharmacy. Because the element is required, the result no
            // longer meets the schema minimum.
            RemovePharmacyAt(0);
        }

        /// <summary>
        /// Adds the specified Pharmacy element.
        /// </summary>
        /// <param name="newValue">
        /// Element value to add.
        /// </param>
        internal XmlNode AddPharmacy(MandatoryAddressPharmacyType newValue)
        {
            // Appends after all existing children and returns the appended node.
            return AppendDomElement("http://www.surescripts.com/messaging", "Pharmacy", newValue);
        }

        /// <summary>
        /// Adds the specified Pharmacy element at the specified position.
        /// </summary>
        /// <param name="newValue">
        /// Element value to add.
        /// </param>
        /// <param name="index">
        /// Zero-based index of the new element.
        /// The specified element is inserted <em>before</em>
        /// the element at this index.
        /// </param>
        internal void InsertPharmacyAt(MandatoryAddressPharmacyType newValue, int index)
        {
            // Inserts before the Pharmacy at the given index.
            InsertDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue);
        }

        /// <summary>
        /// Replaces the Pharmacy element at the specified index with the specified element.
        /// </summary>
        /// <param name="newValue">
        /// New element value.
        /// </param>
        /// <param name="index">
        /// Zero-based index of the element to replace.
        /// </param>
        internal void ReplacePharmacyAt(MandatoryAddressPharmacyType newValue, int index)
        {
            // Replaces only the Pharmacy at the given index.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue);
        }

        /// <summary>
        /// Prescriber is required (1..1). These bounds are not enforced.
        /// </summary>
        internal static int PrescriberMinCount
        {
            get { return 1; }
        }

        /// <summary>
        /// At most one Prescriber is expected. Add and insert do not check this.
        /// </summary>
        internal static int PrescriberMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Gets the number of Prescriber nodes.
        /// </summary>
        internal int PrescriberCount
        {
            // Counts Prescriber elements in the messaging namespace only.
            get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber"); }
        }

        /// <summary>
        /// Gets the first Prescriber element.
        /// </summary>
        internal PrescriberRxFillType Prescriber
        {
            // This property is the same as GetPrescriberAt(0).
            get { return GetPrescriberAt(0); }
        }

        /// <summary>
        /// Gets the minimum number of Prescriber elements. This is a constant.
        /// </summary>
        /// <returns>
        /// Minimum number of observed Prescriber elements.
        /// </returns>
        internal static int GetPrescriberMinCount()
        {
            // This mirrors PrescriberMinCount and must be kept equal to it.
            return 1;
        }

        /// <summary>
        /// Gets the maximum number of Prescriber elements. This is a constant.
        /// </summary>
        /// <returns>
        /// Maximum number of observed Prescriber elements.
        /// </returns>
        internal static int GetPrescriberMaxCount()
        {
            // This mirrors PrescriberMaxCount and must be kept equal to it.
            return 1;
        }

        /// <summary>
        /// Gets the number of Prescriber elements.
        /// </summary>
        /// <returns>
        /// Number of observed Prescriber elements.
        /// </returns>
        internal int GetPrescriberCount()
        {
            // The count is read from the DOM on each call.
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
        }

        /// <summary>
        /// Determines whether the Prescriber element exists.
        /// </summary>
        /// <returns>
        /// true if the element exists, false otherwise.
        /// </returns>
        internal bool HasPrescriber()
        {
            // The result is true when at least one Prescriber element exists.
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
        }

        /// <summary>
        /// Creates a Prescriber element.
        /// </summary>
        /// <returns>
        /// A new instance of the <c>PrescriberRxFillType</c> data type.
        /// </returns>
        /// <remarks>
        /// The new element is <b>NOT</b> automatically added to the
        /// instance document. You must insert the returned object into the
        /// desired location in the instance document.
        /// </remarks>
        internal PrescriberRxFillType NewPrescriber()
        {
            // The new element is created detached, and the caller must insert it.
            return new PrescriberRxFillType((XmlNode)domNode.OwnerDocument.CreateElement("Prescriber", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Gets the Prescriber element at the specified index.
        /// </summary>
        /// <param name="index">
        /// Zero-based index of the element to retrieve.
        /// </param>
        /// <returns>
        /// Value of the specified element. A new object
        /// is created each time this method is called.
        /// </returns>
        internal PrescriberRxFillType GetPrescriberAt(int index)
        {
            // The index is counted among Prescriber children. A new wrapper is returned on each
            // call.
            return new PrescriberRxFillType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index));
        }

        /// <summary>
        /// Returns null when there is no Prescriber child.
        /// </summary>
        internal XmlNode GetStartingPrescriberCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
        }

        /// <summary>
        /// Returns null after the last Prescriber sibling.
        /// </summary>
        internal XmlNode GetAdvancedPrescriberCursor(XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", curNode);
        }

        /// <summary>
        /// A null cursor throws XmlException("Out of range").
        /// </summary>
        internal PrescriberRxFillType GetPrescriberValueAtCursor(XmlNode curNode)
        {
            // This guard keeps a cursor that has run off the end from being wrapped.
            if (curNode == null) throw new XmlException("Out of range");
            return new PrescriberRxFillType(curNode);
        }

        /// <summary>
        /// Gets the Prescriber element.
        /// </summary>
        /// <returns>
        /// Value of the element. A new object
        /// is created each time this method is called.
        /// If the element does not exist, this method
        /// throws an XmlException.
        /// </returns>
        internal PrescriberRxFillType GetPrescriber()
        {
            // This is the same as the Prescriber property.
            return GetPrescriberAt(0);
        }

        /// <summary>
        /// Removes the Prescriber element at the specified index.
        /// </summary>
        /// <param name="index">
        /// Zero-based index of the Prescriber element to remove.
        /// </param>
        internal void RemovePrescriberAt(int index)
        {
            // The index is counted among Prescriber children only.
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index);
        }

        /// <summary>
        /// Removes the Prescriber element.
        /// </summary>
        /// <remarks>
        /// If the element is missing, no exception is thrown,
        /// and no exception is generated. If the Prescriber element is
        /// required, the schema for the surrounding type will be
        /// violated if this method is called.
        /// </remarks>
        internal void RemovePrescriber()
        {
            // This removes the first Prescriber. The element is required, so the schema minimum is
            // no longer met afterwards.
            RemovePrescriberAt(0);
        }

        /// <summary>
        /// Adds the specified Prescriber element.
        /// </summary>
        /// <param name="newValue">
        /// Element value to add.
        /// </param>
        internal XmlNode AddPrescriber(PrescriberRxFillType newValue)
        {
            // Appends at the end of the children and returns the new node.
            return AppendDomElement("http://www.surescripts.com/messaging", "Prescriber", newValue);
        }

        /// <summary>
        /// Adds the specified Prescriber element at the specified position.
        /// </summary>
        /// <param name="newValue">
        /// Element value to add.
        /// </param>
        /// <param name="index">
        /// Zero-based index of the new element.
        /// The specified element is inserted <em>before</em>
        /// the element at this index.
        /// </param>
        internal void InsertPrescriberAt(PrescriberRxFillType newValue, int index)
        {
            // Inserts before the Prescriber at the given index.
            InsertDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
        }

        /// <summary>
        /// Replaces the Prescriber element at the specified index with the specified element.
        /// </summary>
        /// <param name="newValue">
        /// New element value.
        /// </param>
        /// <param name="index">
        /// Zero-based index of the element to replace.
        /// </param>
        internal void ReplacePrescriberAt(PrescriberRxFillType newValue, int index)
        {
            // Replaces only the Prescriber at the given index.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
        }

        /// <summary>
        /// Supervisor is optional (0..1), so a document without one still meets this minimum.
        /// </summary>
        internal static int SupervisorMinCount
        {
            get { return 0; }
        }

        /// <summary>
        /// At most one Supervisor is expected. This limit is not enforced.
        /// </summary>
        internal static int SupervisorMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Gets the number of Supervisor nodes.
        /// </summary>
        internal int SupervisorCount
        {
            // Counts Supervisor elements in the messaging namespace only. The count is 0 when the
            // element is absent.
            get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor"); }
        }

        /// <summary>
        /// Gets the first Supervisor element.
        /// </summary>
        internal SupervisorRxFillType Supervisor
        {
            // This property is the same as GetSupervisorAt(0). Check HasSupervisor first, because
            // the element may be absent.
            get { return GetSupervisorAt(0); }
        }

        /// <summary>
        /// Gets the minimum number of Supervisor elements. This is a constant.
        /// </summary>
        /// <returns>
        /// Minimum number of observed Supervisor elements.
        /// </returns>
        internal static int GetSupervisorMinCount()
        {
            // This mirrors SupervisorMinCount and must be kept equal to it.
            return 0;
        }

        /// <summary>
        /// Gets the maximum number of Supervisor elements. This is a constant.
        /// </summary>
        /// <returns>
        /// Maximum number of observed Supervisor elements.
        /// </returns>
        internal static int GetSupervisorMaxCount()
        {
            // This mirrors SupervisorMaxCount and must be kept equal to it.
            return 1;
        }

        /// <summary>
        /// Gets the number of Supervisor elements.
        /// </summary>
        /// <returns>
        /// Number of observed Supervisor elements.
        /// </returns>
        internal int GetSupervisorCount()
        {
            // The count is read from the DOM on each call.
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
        }

        /// <summary>
        /// Determines whether the Supervisor element exists.
        /// </summary>
        /// <returns>
        /// true if the element exists, false otherwise.
        /// </returns>
        internal bool HasSupervisor()
        {
            // Because Supervisor is optional, this is the normal check before reading it.
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
        }

        /// <summary>
        /// Creates a Supervisor element.
        /// </summary>
        /// <returns>
        /// A new instance of the <c>SupervisorRxFillType</c> data type.
        /// </returns>
        /// <remarks>
        /// The new element is <b>NOT</b> automatically added to the
        /// instance document. You must insert the returned object into the
        /// desired location in the instance document.
        /// </remarks>
        internal SupervisorRxFillType NewSupervisor()
        {
            // The new element is created detached, and the caller must insert it.
            return new SupervisorRxFillType((XmlNode)domNode.OwnerDocument.CreateElement("Supervisor", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Gets the Supervisor element at the specified index.
        /// </summary>
        /// <param name="index">
        /// Zero-based index of the element to retrieve.
        /// </param>
        /// <returns>
        /// Value of the specified element. A new object
        /// is created each time this method is called.
        /// </returns>
        internal SupervisorRxFillType GetSupervisorAt(int index)
        {
            // The index is counted among Supervisor children. A new wrapper is returned on each
            // call.
            return new SupervisorRxFillType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", index));
        }

        /// <summary>
        /// Returns null when there is no Supervisor, which is a normal case for this optional
        /// element.
        /// </summary>
        internal XmlNode GetStartingSupervisorCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
        }

        /// <summary>
        /// Returns null after the last Supervisor sibling.
        /// </summary>
        internal XmlNode GetAdvancedSupervisorCursor(XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", curNode);
        }

        /// <summary>
        /// A null cursor throws XmlException("Out of range").
        /// </summary>
        internal SupervisorRxFillType GetSupervisorValueAtCursor(XmlNode curNode)
        {
            // This stops a cursor that has run off the end from being wrapped.
            if (curNode == null) throw new XmlException("Out of range");
            return new SupervisorRxFillType(curNode);
        }

        /// <summary>
        /// Gets the Supervisor element.
        /// </summary>
        /// <returns>
        /// Value of the element. A new object
        /// is created each time this method is called.
        /// If the element does not exist, this method
        /// throws an XmlException.
        /// </returns>
        internal SupervisorRxFillType GetSupervisor()
        {
            // This is the same as the Supervisor property.
            return GetSupervisorAt(0);
        }

        /// <summary>
        /// Removes the Supervisor element at the specified index.
        /// </summary>
        /// <param name="index">
        /// Zero-based index of the Supervisor element to remove.
        /// </param>
        internal void RemoveSupervisorAt(int index)
        {
            // The index is counted among Supervisor children only.
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", index);
        }

        /// <summary>
        /// Removes the Supervisor element.
        /// </summary>
        /// <remarks>
        /// If the element is missing, no exception is thrown,
        /// and no exception is generated. If the Supervisor element is
        /// required, the schema for the surrounding type will be
        /// violated if this method is called.
        /// </remarks>
        internal void RemoveSupervisor()
        {
            // This removes the first Supervisor. Since the element is optional, the document still
            // meets the schema minimum afterwards.
            RemoveSupervisorAt(0);
        }

        /// <summary>
        /// Adds the specified Supervisor element.
        /// </summary>
        /// <param name="newValue">
        /// Element value to add.
        /// </param>
        internal XmlNode AddSupervisor(SupervisorRxFillType newValue)
        {
            // Appends at the end of the children and returns the new node.
            return AppendDomElement("http://www.surescripts.com/messaging", "Supervisor", newValue);
        }

        /// <summary>
        /// Adds the specified Supervisor element at the specified position.
        /// </summary>
        /// <param name="newValue">
        /// Element value to add.
        /// </param>
        /// <param name="index">
        /// Zero-based index of the new element.
        /// The specified element is inserted <em>before</em>
        /// the element at this index.
        /// </param>
        internal void InsertSupervisorAt(SupervisorRxFillType newValue, int index)
        {
            // Inserts before the Supervisor at the given index.
            InsertDomElementAt("http://www.surescripts.com/messaging", "Supervisor", index, newValue);
        }

        /// <summary>
        /// Replaces the Supervisor element at the specified index with the specified element.
        /// </summary>
        /// <param name="newValue">
        /// New element value.
        /// </param>
        /// <param name="index">
        /// Zero-based index of the element to replace.
        /// </param>
        internal void ReplaceSupervisorAt(SupervisorRxFillType newValue, int index)
        {
            // Replaces only the Supervisor at the given index.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Supervisor", index, newValue);
        }

        /// <summary>
        /// Facility is optional (0..1).
        /// </summary>
        internal static int FacilityMinCount
        {
            get { return 0; }
        }

        /// <summary>
        /// At most one Facility is expected. This limit is not enforced.
        /// </summary>
        internal static int FacilityMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Gets the number of Facility nodes.
        /// </summary>
        internal int FacilityCount
        {
            // Counts elements named "Facility". The wrapper type is spelled FaciltyType, but the
            // element name is spelled in full.
            get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Facility"); }
        }

        /// <summary>
        /// Gets the first Facility element.
        /// </summary>
        internal FaciltyType Facility
        {
            // This property is the same as GetFacilityAt(0). Check HasFacility first, because the
            // element may be absent.
            get { return GetFacilityAt(0); }
        }

        /// <summary>
        /// Gets the minimum number of Facility elements. This is a constant.
        /// </summary>
        /// <returns>
        /// Minimum number of observed Facility elements.
        /// </returns>
        internal static int GetFacilityMinCount()
        {
            // This mirrors FacilityMinCount and must be kept equal to it.
            return 0;
        }

        /// <summary>
        /// Gets the maximum number of Facility elements. This is a constant.
        /// </summary>
        /// <returns>
        /// Maximum number of observed Facility elements.
        /// </returns>
        internal static int GetFacilityMaxCount()
        {
            // This mirrors FacilityMaxCount and must be kept equal to it.
            return 1;
        }

        /// <summary>
        /// Gets the number of Facility elements.
        /// </summary>
        /// <returns>
        /// Number of observed Facility elements.
        /// </returns>
        internal int GetFacilityCount()
        {
            // The count is read from the DOM on each call.
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
        }

        /// <summary>
        /// Determines whether the Facility element exists.
        /// </summary>
        /// <returns>
        /// true if the element exists, false otherwise.
        /// </returns>
        internal bool HasFacility()
        {
            // The result is true when a Facility element exists in the messaging namespace.
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
        }

        /// <summary>
        /// Creates a Facility element.
        /// </summary>
        /// <returns>
        /// A new instance of the <c>FaciltyType</c> data type.
        /// </returns>
        /// <remarks>
        /// The new element is <b>NOT</b> automatically added to the
        /// instance document. You must insert the returned object into the
        /// desired location in the instance document.
        /// </remarks>
        internal FaciltyType NewFacility()
        {
            // Creates a detached "Facility" element wrapped as FaciltyType.
            return new FaciltyType((XmlNode)domNode.OwnerDocument.CreateElement("Facility", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Gets the Facility element at the specified index.
        /// </summary>
        /// <param name="index">
        /// Zero-based index of the element to retrieve.
        /// </param>
        /// <returns>
        /// Value of the specified element. A new object
        /// is created each time this method is called.
        /// </returns>
        internal FaciltyType GetFacilityAt(int index)
        {
            // The index is counted among Facility children. A new wrapper is returned on each
            // call.
            return new FaciltyType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Facility", index));
        }

        /// <summary>
        /// Returns null when there is no Facility child.
        /// </summary>
        internal XmlNode GetStartingFacilityCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
        }

        /// <summary>
        /// Returns null after the last Facility sibling.
        /// </summary>
        internal XmlNode GetAdvancedFacilityCursor(XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Facility", curNode);
        }

        /// <summary>
        /// A null cursor throws XmlException("Out of range").
        /// </summary>
        internal FaciltyType GetFacilityValueAtCursor(XmlNode curNode)
        {
            // This guard keeps a cursor that has run off the end from being wrapped.
            if (curNode == null) throw new XmlException("Out of range");
            return new FaciltyType(curNode);
        }

        /// <summary>
        /// Gets the Facility element.
        /// </summary>
        /// <returns>
        /// Value of the element. A new object
        /// is created each time this method is called.
        /// If the element does not exist, this method
        /// throws an XmlException.
        /// </returns>
        internal FaciltyType GetFacility()
        {
            // This is the same as the Facility property.
            return GetFacilityAt(0);
        }

        /// <summary>
        /// Removes the Facility element at the specified index.
        /// </summary>
        /// <param name="index">
        /// Zero-based index of the Facility element to remove.
        /// </param>
        internal void RemoveFacilityAt(int index)
        {
            // The index is counted among Facility children only.
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Facility", index);
        }

        /// <summary>
        /// Removes the Facility element.
        /// </summary>
        /// <remarks>
        /// If the element is missing, no exception is thrown,
        /// and no exception is generated. If the Facility element is
        /// required, the schema for the surrounding type will be
        /// violated if this method is called.
        /// </remarks>
        internal void RemoveFacility()
        {
            // This removes the first Facility, which is optional, so the schema minimum still
            // holds.
            RemoveFacilityAt(0);
        }

        /// <summary>
        /// Adds the specified Facility element.
        /// </summary>
        /// <param name="newValue">
        /// Element value to add.
        /// </param>
        internal XmlNode AddFacility(FaciltyType newValue)
        {
            // Appends at the end of the children and returns the new node.
            return AppendDomElement("http://www.surescripts.com/messaging", "Facility", newValue);
        }

        /// <summary>
        /// Adds the specified Facility element at the specified position.
        /// </summary>
        /// <param name="newValue">
        /// Element value to add.
        /// </param>
        /// <param name="index">
        /// Zero-based index of the new element.
        /// The specified element is inserted <em>before</em>
        /// the element at this index.
        /// </param>
        internal void InsertFacilityAt(FaciltyType newValue, int index)
        {
            // Inserts before the Facility at the given index.
            InsertDomElementAt("http://www.surescripts.com/messaging", "Facility", index, newValue);
        }

        /// <summary>
        /// Replaces the Facility element at the specified index with the specified element.
        /// </summary>
        /// <param name="newValue">
        /// New element value.
        /// </param>
        /// <param name="index">
        /// Zero-based index of the element to replace.
        /// </param>
        internal void ReplaceFacilityAt(FaciltyType newValue, int index)
        {
            // Replaces only the Facility at the given index.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Facility", index, newValue);
        }

        /// <summary>
        /// Patient is required (1..1). These bounds are not enforced.
        /// </summary>
        internal static int PatientMinCount
        {
            get { return 1; }
        }

        /// <summary>
        /// At most one Patient is expected. Add and insert do not check this.
        /// </summary>
        internal static int PatientMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Gets the number of Patient nodes.
        /// </summary>
        internal int PatientCount
        {
            // Counts Patient elements in the messaging namespace only.
            get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Patient"); }
        }

        /// <summary>
        /// Gets the first Patient element.
        /// </summary>
        internal PatientType Patient
        {
            // This property is the same as GetPatientAt(0).
            get { return GetPatientAt(0); }
        }

        /// <summary>
        /// Gets the minimum number of Patient elements. This is a constant.
        /// </summary>
        /// <returns>
        /// Minimum number of observed Patient elements.
        /// </returns>
        internal static int GetPatientMinCount()
        {
            // This mirrors PatientMinCount and must be kept equal to it.
            return 1;
        }

        /// <summary>
        /// Gets the maximum number of Patient elements. This is a constant.
        /// </summary>
        /// <returns>
        /// Maximum number of observed Patient elements.
        /// </returns>
        internal static int GetPatientMaxCount()
        {
            // This mirrors PatientMaxCount and must be kept equal to it.
            return 1;
        }

        /// <summary>
        /// Gets the number of Patient elements.
        /// </summary>
        /// <returns>
        /// Number of observed Patient elements.
        /// </returns>
        internal int GetPatientCount()
        {
            // The count is read from the DOM on each call.
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
        }

        /// <summary>
        /// Determines whether the Patient element exists.
        /// </summary>
        /// <returns>
        /// true if the element exists, false otherwise.
        /// </returns>
        internal bool HasPatient()
        {
            // The result is true when at least one Patient element exists.
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
        }

        /// <summary>
        /// Creates a Patient element.
        /// </summary>
        /// <returns>
        /// A new instance of the <c>PatientType</c> data type.
        /// </returns>
        /// <remarks>
        /// The new element is <b>NOT</b> automatically added to the
        /// instance document. You must insert the returned object into the
        /// desired location in the instance document.
        /// </remarks>
        internal PatientType NewPatient()
        {
            // The new element is created detached, and the caller must insert it.
            return new PatientType((XmlNode)domNode.OwnerDocument.CreateElement("Patient", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Gets the Patient element at the specified index.
        /// </summary>
        /// <param name="index">
        /// Zero-based index of the element to retrieve.
        /// </param>
        /// <returns>
        /// Value of the specified element. A new object
        /// is created each time this method is called.
        /// </returns>
        internal PatientType GetPatientAt(int index)
        {
            // The index is counted among Patient children. A new wrapper is returned on each call.
            return new PatientType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Patient", index));
        }

        /// <summary>
        /// Returns null when there is no Patient child.
        /// </summary>
        internal XmlNode GetStartingPatientCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
        }

        /// <summary>
        /// Returns null after the last Patient sibling.
        /// </summary>
        internal XmlNode GetAdvancedPatientCursor(XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Patient", curNode);
        }

        /// <summary>
        /// A null cursor throws XmlException("Out of range").
        /// </summary>
        internal PatientType GetPatientValueAtCursor(XmlNode curNode)
        {
            // This stops a cursor that has run off the end from being wrapped.
            if (curNode == null) throw new XmlException("Out of range");
            return new PatientType(curNode);
        }

        /// <summary>
        /// Gets the Patient element.
        /// </summary>
        /// <returns>
        /// Value of the element. A new object
        /// is created each time this method is called.
        /// If the element does not exist, this method
        /// throws an XmlException.
        /// </returns>
        internal PatientType GetPatient()
        {
            // This is the same as the Patient property.
            return GetPatientAt(0);
        }

        /// <summary>
        /// Removes the Patient element at the specified index.
        /// </summary>
        /// <param name="index">
        /// Zero-based index of the Patient element to remove.
        /// </param>
        internal void RemovePatientAt(int index)
        {
            // The index is counted among Patient children only.
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Patient", index);
        }

        /// <summary>
        /// Removes the Patient element.
        /// </summary>
        /// <remarks>
        /// If the element is missing, no exception is thrown,
        /// and no exception is generated. If the Patient element is
        /// required, the schema for the surrounding type will be
        /// violated if this method is called.
        /// </remarks>
        internal void RemovePatient()
        {
            // This removes the first Patient. The element is required, so the schema minimum is no
            // longer met afterwards.
            RemovePatientAt(0);
        }

        /// <summary>
        /// Adds the specified Patient element.
        /// </summary>
        /// <param name="newValue">
        /// Element value to add.
        /// </param>
        internal XmlNode AddPatient(PatientType newValue)
        {
            // Appends at the end of the children and returns the new node.
            return AppendDomElement("http://www.surescripts.com/messaging", "Patient", newValue);
        }

        /// <summary>
        /// Adds the specified Patient element at the specified position.
        /// </summary>
        /// <param name="newValue">
        /// Element value to add.
        /// </param>
        /// <param name="index">
        /// Zero-based index of the new element.
        /// The specified element is inserted <em>before</em>
        /// the element at this index.
        /// </param>
        internal void InsertPatientAt(PatientType newValue, int index)
        {
            // Inserts before the Patient at the given index.
            InsertDomElementAt("http://www.surescripts.com/messaging", "Patient", index, newValue);
        }

        /// <summary>
        /// Replaces the Patient element at the specified index with the specified element.
        /// </summary>
        /// <param name="newValue">
        /// New element value.
        /// </param>
        /// <param name="index">
        /// Zero-based index of the element to replace.
        /// </param>
        internal void ReplacePatientAt(PatientType newValue, int index)
        {
            // Replaces only the Patient at the given index.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Patient", index, newValue);
        }

        /// <summary>
        /// MedicationPrescribed is optional (0..1).
        /// </summary>
        internal static int MedicationPrescribedMinCount
        {
            get { return 0; }
        }

        /// <summary>
        /// At most one MedicationPrescribed is expected. This limit is not enforced.
        /// </summary>
        internal static int MedicationPrescribedMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Gets the number of MedicationPrescribed nodes.
        /// </summary>
        internal int MedicationPrescribedCount
        {
            // Counts MedicationPrescribed elements in the messaging namespace only.
            get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed"); }
        }

        /// <summary>
        /// Gets the first MedicationPrescribed element.
        /// </summary>
        internal RxFillMedicationType MedicationPrescribed
        {
            // This property is the same as GetMedicationPrescribedAt(0). Check
            // HasMedicationPrescribed first, because the element may be absent.
            get { return GetMedicationPrescribedAt(0); }
        }

        /// <summary>
        /// Gets the minimum number of MedicationPrescribed elements. This is a constant.
        /// </summary>
        /// <returns>
        /// Minimum number of observed MedicationPrescribed elements.
        /// </returns>
        internal static int GetMedicationPrescribedMinCount()
        {
            // This mirrors MedicationPrescribedMinCount and must be kept equal to it.
            return 0;
        }

        /// <summary>
        /// Gets the maximum number of MedicationPrescribed elements. This is a constant.
        /// </summary>
        /// <returns>
        /// Maximum number of observed MedicationPrescribed elements.
        /// </returns>
        internal static int GetMedicationPrescribedMaxCount()
        {
            // This mirrors MedicationPrescribedMaxCount and must be kept equal to it.
            return 1;
        }

        /// <summary>
        /// Gets the number of MedicationPrescribed elements.
        /// </summary>
        /// <returns>
        /// Number of observed MedicationPrescribed elements.
        /// </returns>
        internal int GetMedicationPrescribedCount()
        {
            // The count is read from the DOM on each call.
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
        }

        /// <summary>
        /// Determines whether the MedicationPrescribed element exists.
        /// </summary>
        /// <returns>
        /// true if the element exists, false otherwise.
        /// </returns>
        internal bool HasMedicationPrescribed()
        {
            // The result is true when a MedicationPrescribed element exists.
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
        }

        /// <summary>
        /// Creates a MedicationPrescribed element.
        /// </summary>
        /// <returns>
        /// A new instance of the <c>RxFillMedicationType</c> data type.
        /// </returns>
        /// <remarks>
        /// The new element is <b>NOT</b> automatically added to the
        /// instance document. You must insert the returned object into the
        /// desired location in the instance document.
        /// </remarks>
        internal RxFillMedicationType NewMedicationPrescribed()
        {
            // The new element is created detached and wrapped as RxFillMedicationType.
            return new RxFillMedicationType((XmlNode)domNode.OwnerDocument.CreateElement("MedicationPrescribed", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Gets the MedicationPrescribed element at the specified index.
        /// </summary>
        /// <param name="index">
        /// Zero-based index of the element to retrieve.
        /// </param>
        /// <returns>
        /// Value of the specified element. A new object
        /// is created each time this method is called.
        /// </returns>
        internal RxFillMedicationType GetMedicationPrescribedAt(int index)
        {
            // The index is counted among MedicationPrescribed children. A new wrapper is returned
            // on each call.
            return new RxFillMedicationType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", index));
        }

        /// <summary>
        /// Returns null when there is no MedicationPrescribed child.
        /// </summary>
        internal XmlNode GetStartingMedicationPrescribedCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
        }

        /// <summary>
        /// Returns null after the last MedicationPrescribed sibling.
        /// </summary>
        internal XmlNode GetAdvancedMedicationPrescribedCursor(XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", curNode);
        }

        /// <summary>
        /// A null cursor throws XmlException("Out of range").
        /// </summary>
        internal RxFillMedicationType GetMedicationPrescribedValueAtCursor(XmlNode curNode)
        {
            // This guard keeps a cursor that has run off the end from being wrapped.
            if (curNode == null) throw new XmlException("Out of range");
            return new RxFillMedicationType(curNode);
        }

        /// <summary>
        /// Gets the MedicationPrescribed element.
        /// </summary>
        /// <returns>
        /// Value of the element. A new object
        /// is created each time this method is called.
        /// If the element does not exist, this method
        /// throws an XmlException.
        /// </returns>
        internal RxFillMedicationType GetMedicationPrescribed()
        {
            // This is the same as the MedicationPrescribed property.
            return GetMedicationPrescribedAt(0);
        }

        /// <summary>
        /// Removes the MedicationPrescribed element at the specified index.
        /// </summary>
        /// <param name="index">
        /// Zero-based index of the MedicationPrescribed element to remove.
        /// </param>
        internal void RemoveMedicationPrescribedAt(int index)
        {
            // The index is counted among MedicationPrescribed children only.
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", index);
        }

        /// <summary>
        /// Removes the MedicationPrescribed element.
        /// </summary>
        /// <remarks>
        /// If the element is missing, no exception is thrown,
        /// and no exception is generated. If the MedicationPrescribed element is
        /// required, the schema for the surrounding type will be
        /// violated if this method is called.
        /// </remarks>
        internal void RemoveMedicationPrescribed()
        {
            // This removes the first MedicationPrescribed, which is optional.
            RemoveMedicationPrescribedAt(0);
        }

        /// <summary>
        /// Adds the specified MedicationPrescribed element.
        /// </summary>
        /// <param name="newValue">
        /// Element value to add.
        /// </param>
        internal XmlNode AddMedicationPrescribed(RxFillMedicationType newValue)
        {
            // Appends at the end of the children and returns the new node.
            return AppendDomElement("http://www.surescripts.com/messaging", "MedicationPrescribed", newValue);
        }

        /// <summary>
        /// Adds the specified MedicationPrescribed element at the specified position.
        /// </summary>
        /// <param name="newValue">
        /// Element value to add.
        /// </param>
        /// <param name="index">
        /// Zero-based index of the new element.
        /// The specified element is inserted <em>before</em>
        /// the element at this index.
        /// </param>
        internal void InsertMedicationPrescribedAt(RxFillMedicationType newValue, int index)
        {
            // Inserts before the MedicationPrescribed at the given index.
            InsertDomElementAt("http://www.surescripts.com/messaging", "MedicationPrescribed", index, newValue);
        }

        /// <summary>
        /// Replaces the MedicationPrescribed element at the specified index with the specified element.
        /// </summary>
        /// <param name="newValue">
        /// New element value.
        /// </param>
        /// <param name="index">
        /// Zero-based index of the element to replace.
        /// </param>
        internal void ReplaceMedicationPrescribedAt(RxFillMedicationType newValue, int index)
        {
            // Replaces only the MedicationPrescribed at the given index.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "MedicationPrescribed", index, newValue);
        }

        /// <summary>
        /// MedicationDispensed is optional (0..1).
        /// </summary>
        internal static int MedicationDispensedMinCount
        {
            get { return 0; }
        }

        /// <summary>
        /// At most one MedicationDispensed is expected. This limit is not enforced.
        /// </summary>
        internal static int MedicationDispensedMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Gets the number of MedicationDispensed nodes.
        /// </summary>
        internal int MedicationDispensedCount
        {
            // Counts MedicationDispensed elements in the messaging namespace only.
            get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed"); }
        }

        /// <summary>
        /// Gets the first MedicationDispensed element.
        /// </summary>
        internal RxFillDispensedMedicationType MedicationDispensed
        {
            // This property is the same as GetMedicationDispensedAt(0). Check
            // HasMedicationDispensed first, because the element may be absent.
            get { return GetMedicationDispensedAt(0); }
        }

        /// <summary>
        /// Gets the minimum number of MedicationDispensed elements. This is a constant.
        /// </summary>
        /// <returns>
        /// Minimum number of observed MedicationDispensed elements.
        /// </returns>
        internal static int GetMedicationDispensedMinCount()
        {
            // This mirrors MedicationDispensedMinCount and must be kept equal to it.
            return 0;
        }

        /// <summary>
        /// Gets the maximum number of MedicationDispensed elements. This is a constant.
        /// </summary>
        /// <returns>
        /// Maximum number of observed MedicationDispensed elements.
        /// </returns>
        internal static int GetMedicationDispensedMaxCount()
        {
            // This mirrors MedicationDispensedMaxCount and must be kept equal to it.
            return 1;
        }

        /// <summary>
        /// Gets the number of MedicationDispensed elements.
        /// </summary>
        /// <returns>
        /// Number of observed MedicationDispensed elements.
        /// </returns>
        internal int GetMedicationDispensedCount()
        {
            // The count is read from the DOM on each call.
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed");
        }

        /// <summary>
        /// Determines whether the MedicationDispensed element exists.
        /// </summary>
        /// <returns>
        /// true if the element exists, false otherwise.
        /// </returns>
        internal bool HasMedicationDispensed()
        {
            // The result is true when a MedicationDispensed element exists.
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed");
        }

        /// <summary>
        /// Creates a MedicationDispensed element.
        /// </summary>
        /// <returns>
        /// A new instance of the <c>RxFillDispensedMedicationType</c> data type.
        /// </returns>
        /// <remarks>
        /// The new element is <b>NOT</b> automatically added to the
        /// instance document. You must insert the returned object into the
        /// desired location in the instance document.
        /// </remarks>
        internal RxFillDispensedMedicationType NewMedicationDispensed()
        {
            // The new element is created detached and wrapped as RxFillDispensedMedicationType.
            return new RxFillDispensedMedicationType((XmlNode)domNode.OwnerDocument.CreateElement("MedicationDispensed", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Gets the MedicationDispensed element at the specified index.
        /// </summary>
        /// <param name="index">
        /// Zero-based index of the element to retrieve.
        /// </param>
        /// <returns>
        /// Value of the specified element. A new object
        /// is created each time this method is called.
        /// </returns>
        internal RxFillDispensedMedicationType GetMedicationDispensedAt(int index)
        {
            // The index is counted among MedicationDispensed children. A new wrapper is returned
            // on each call.
            return new RxFillDispensedMedicationType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed", index));
        }

        /// <summary>
        /// Returns null when there is no MedicationDispensed child.
        /// </summary>
        internal XmlNode GetStartingMedicationDispensedCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed");
        }

        /// <summary>
        /// Returns null after the last MedicationDispensed sibling.
        /// </summary>
        internal XmlNode GetAdvancedMedicationDispensedCursor(XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed", curNode);
        }

        /// <summary>
        /// A null cursor throws XmlException("Out of range").
        /// </summary>
        internal RxFillDispensedMedicationType GetMedicationDispensedValueAtCursor(XmlNode curNode)
        {
            // This stops a cursor that has run off the end from being wrapped.
            if (curNode == null) throw new XmlException("Out of range");
            return new RxFillDispensedMedicationType(curNode);
        }

        /// <summary>
        /// Gets the MedicationDispensed element.
        /// </summary>
        /// <returns>
        /// Value of the element. A new object
        /// is created each time this method is called.
        /// If the element does not exist, this method
        /// throws an XmlException.
        /// </returns>
        internal RxFillDispensedMedicationType GetMedicationDispensed()
        {
            // This is the same as the MedicationDispensed property.
            return GetMedicationDispensedAt(0);
        }

        /// <summary>
        /// Removes the MedicationDispensed element at the specified index.
        /// </summary>
        /// <param name="index">
        /// Zero-based index of the MedicationDispensed element to remove.
        /// </param>
        internal void RemoveMedicationDispensedAt(int index)
        {
            // The index is counted among MedicationDispensed children only.
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed", index);
        }

        /// <summary>
        /// Removes the MedicationDispensed element.
        /// </summary>
        /// <remarks>
        /// If the element is missing, no exception is thrown,
        /// and no exception is generated. If the MedicationDispensed element is
        /// required, the schema for the surrounding type will be
        /// violated if this method is called.
        /// </remarks>
        internal void RemoveMedicationDispensed()
        {
            // This removes the first MedicationDispensed, which is optional.
            RemoveMedicationDispensedAt(0);
        }

        /// <summary>
        /// Adds the specified MedicationDispensed element.
        /// </summary>
        /// <param name="newValue">
        /// Element value to add.
        /// </param>
        internal XmlNode AddMedicationDispensed(RxFillDispensedMedicationType newValue)
        {
            // Appends at the end of the children and returns the new node.
            return AppendDomElement("http://www.surescripts.com/messaging", "MedicationDispensed", newValue);
        }

        /// <summary>
        /// Adds the specified MedicationDispensed element at the specified position.
        /// </summary>
        /// <param name="newValue">
        /// Element value to add.
        /// </param>
        /// <param name="index">
        /// Zero-based index of the new element.
        /// The specified element is inserted <em>before</em>
        /// the element at this index.
        /// </param>
        internal void InsertMedicationDispensedAt(RxFillDispensedMedicationType newValue, int index)
        {
            // Inserts before the MedicationDispensed at the given index.
            InsertDomElementAt("http://www.surescripts.com/messaging", "MedicationDispensed", index, newValue);
        }

        /// <summary>
        /// Replaces the MedicationDispensed element at the specified index with the specified element.
        /// </summary>
        /// <param name="newValue">
        /// New element value.
        /// </param>
        /// <param name="index">
        /// Zero-based index of the element to replace.
        /// </param>
        internal void ReplaceMedicationDispensedAt(RxFillDispensedMedicationType newValue, int index)
        {
            // Replaces only the MedicationDispensed at the given index.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "MedicationDispensed", index, newValue);
        }

        /// <summary>
        /// A collection of objects of type Request
        /// On Demand element representing Request
        /// </summary>
        internal class RequestCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// This holds no items of its own. Every enumerator it creates reads the live DOM
            /// through this parent.
            /// </summary>
            private RxFillType parent;

            /// <summary>
            /// This is write-only and is set by SetCollectionParents in every RxFillType
            /// constructor.
            /// </summary>
            internal RxFillType Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// The non-generic interface method forwards here, so a foreach over the collection
            /// uses the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            /// <summary>
            /// This method returns an enumerator that can iterate through
            /// the elements of this collection.
            /// </summary>
            /// <returns>
            /// A RxFillType.RequestEnumerator object that can
            /// be used to iterate through the collection.
            /// </returns>
            internal RxFillType.RequestEnumerator GetEnumerator()
            {
                // A new enumerator is returned on each call, so separate loops never share an
                // index.
                return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.RxFillType.RequestEnumerator(parent);
            }


        }

        /// <summary>
        /// An enumerator object for
        /// On Demand element representing Request
        /// </summary>
        internal class RequestEnumerator : System.Collections.IEnumerator
        {
            /// <summary>
            /// The parent is fixed when the enumerator is created. The enumerator reads counts and
            /// items through it on every step.
            /// </summary>
            private readonly RxFillType parent;
            /// <summary>
            /// nIndex is the position among Request children. A value of -1 means the enumerator is
            /// before the first element.
            /// </summary>
            private int nIndex;

            internal RequestEnumerator(RxFillType par)
            {
                parent = par;
                // Starting at -1 lets the first MoveNext move to index 0.
                nIndex = -1;
            }

            /// <summary>
            /// Gets the current element in the collection.
            /// </summary>
            internal ShortRequestType Current
            {
                // The element is fetched from the DOM each time Current is read. Reading Current
                // before MoveNext, or after MoveNext has returned false, asks GetRequestAt for an
                // index that does not exist.
                get { return parent.GetRequestAt(nIndex); }
            }

            /// <summary>
            /// Resets the index to its initial value.
            /// </summary>
            public void Reset()
            {
                // After a reset, the next MoveNext starts again from the first Request.
                nIndex = -1;
            }

            /// <summary>
            /// Advances the enumerator to the next element of the collection.
            /// </summary>
            /// <returns>
            /// True if the enumerator was successfully advanced to the next element,
            /// false if the enumerator has passed the end of the collection.
            /// </returns>
            public Boolean MoveNext()
            {
                // The increment comes before the check, so with 0 Request children the first call
                // goes to index 0 and returns false.
                nIndex++;
                // The live count is re-read on each step. Removing or adding Request elements
                // during a loop changes which elements are visited, and no exception is raised.
                return (nIndex < parent.RequestCount);
            }

            object System.Collections.IEnumerator.Current
            {
                // This boxes the typed Current for the non-generic interface and has the same
                // index rules.
                get { return (Current); }
            }
        }

        /// <summary>
        /// A collection of objects of type FillStatus
        /// On Demand element representing FillStatus
        /// </summary>
        internal class FillStatusCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// This holds no items of its own. Its enumerators read FillStatus children through
            /// this parent.
            /// </summary>
            private RxFillType parent;

            /// <summary>
            /// This is set by SetCollectionParents in every constructor.
            /// </summary>
            internal RxFillType Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// This forwards to the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            /// <summary>
            /// This method returns an enumerator that can iterate through
            /// the elements of this collection.
            /// </summary>
            /// <returns>
            /// A RxFillType.FillStatusEnumerator object that can
            /// be used to iterate through the collection.
            /// </returns>
            internal RxFillType.FillStatusEnumerator GetEnumerator()
            {
                // A new enumerator is returned on each call.
                return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.RxFillType.FillStatusEnumerator(parent);
            }


        }

        /// <summary>
        /// An enumerator object for
        /// On Demand element representing FillStatus
        /// </summary>
        internal class FillStatusEnumerator : System.Collections.IEnumerator
        {
            /// <summary>
            /// Counts and items are read through this parent on every step.
            /// </summary>
            private readonly RxFillType parent;
            /// <summary>
            /// nIndex is the position among FillStatus children, with -1 meaning before the first.
            /// </summary>
            private int nIndex;

            internal FillStatusEnumerator(RxFillType par)
            {
                parent = par;
                // MoveNext moves from -1 to index 0 on its first call.
                nIndex = -1;
            }

            /// <summary>
            /// Gets the current element in the collection.
            /// </summary>
            internal FillStatusType Current
            {
                // The element is fetched from the DOM each time. Only read Current after MoveNext
                // has returned true.
                get { return parent.GetFillStatusAt(nIndex); }
            }

            /// <summary>
            /// Resets the index to its initial value.
            /// </summary>
            public void Reset()
            {
                // The next MoveNext starts again from the first FillStatus.
                nIndex = -1;
            }

            /// <summary>
            /// Advances the enumerator to the next element of the collection.
            /// </summary>
            /// <returns>
            /// True if the enumerator was successfully advanced to the next element,
            /// false if the enumerator has passed the end of the collection.
            /// </returns>
            public Boolean MoveNext()
            {
                // The increment comes before the bounds check.
                nIndex++;
                // The live count is compared on each step, so changes made during the loop affect
                // which elements are visited.
                return (nIndex < parent.FillStatusCount);
            }

            object System.Collections.IEnumerator.Current
            {
                // This boxes the typed Current for the non-generic interface.
                get { return (Current); }
            }
        }

        /// <summary>
        /// A collection of objects of type Pharmacy
        /// On Demand element representing Pharmacy
        /// </summary>
        internal class PharmacyCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// This holds no items of its own. Its enumerators read Pharmacy children through this
            /// parent.
            /// </summary>
            private RxFillType parent;

            /// <summary>
            /// This is set by SetCollectionParents in every constructor.
            /// </summary>
            internal RxFillType Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// This forwards to the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            /// <summary>
            /// This method returns an enumerator that can iterate through
            /// the elements of this collection.
            /// </summary>
            /// <returns>
            /// A RxFillType.PharmacyEnumerator object that can
            /// be used to iterate through the collection.
            /// </returns>
            internal RxFillType.PharmacyEnumerator GetEnumerator()
            {
                // A new enumerator is returned on each call.
                return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.RxFillType.PharmacyEnumerator(parent);
            }


        }

        /// <summary>
        /// An enumerator object for
        /// On Demand element representing Pharmacy
        /// </summary>
        internal class PharmacyEnumerator : System.Collections.IEnumerator
        {
            /// <summary>
            /// Counts and items are read through this parent on every step.
            /// </summary>
            private readonly RxFillType parent;
            /// <summary>
            /// nIndex is the position among Pharmacy children, with -1 meaning before the first.
            /// </summary>
            private int nIndex;

            internal PharmacyEnumerator(RxFillType par)
            {
                parent = par;
                // MoveNext moves from -1 to index 0 on its first call.
                nIndex = -1;
            }

            /// <summary>
            /// Gets the current element in the collection.
            /// </summary>
            internal MandatoryAddressPharmacyType Current
            {
                // The element is fetched from the DOM each time. Only read Current after MoveNext
                // has returned true.
                get { return parent.GetPharmacyAt(nIndex); }
            }

            /// <summary>
            /// Resets the index to its initial value.
            /// </summary>
            public void Reset()
            {
                // The next MoveNext starts again from the first Pharmacy.
                nIndex = -1;
            }

            /// <summary>
            /// Advances the enumerator to the next element of the collection.
            /// </summary>
            /// <returns>
            /// True if the enumerator was successfully advanced to the next element,
            /// false if the enumerator has passed the end of the collection.
            /// </returns>
            public Boolean MoveNext()
            {
                // The increment comes before the bounds check.
                nIndex++;
                // The live count is compared on each step.
                return (nIndex < parent.PharmacyCount);
            }

            object System.Collections.IEnumerator.Current
            {
                // This boxes the typed Current for the non-generic interface.
                get { return (Current); }
            }
        }

        /// <summary>
        /// A collection of objects of type Prescriber
        /// On Demand element representing Prescriber
        /// </summary>
        internal class PrescriberCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// This holds no items of its own. Its enumerators read Prescriber children through
            /// this parent.
            /// </summary>
            private RxFillType parent;

            /// <summary>
            /// This is set by SetCollectionParents in every constructor.
            /// </summary>
            internal RxFillType Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// This forwards to the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            /// <summary>
            /// This method returns an enumerator that can iterate through
            /// the elements of this collection.
            /// </summary>
            /// <returns>
            /// A RxFillType.PrescriberEnumerator object that can
            /// be used to iterate through the collection.
            /// </returns>
            internal RxFillType.PrescriberEnumerator GetEnumerator()
            {
                // A new enumerator is returned on each call.
                return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.RxFillType.PrescriberEnumerator(parent);
            }


        }

        /// <summary>
        /// An enumerator object for
        /// On Demand element representing Prescriber
        /// </summary>
        internal class PrescriberEnumerator : System.Collections.IEnumerator
        {
            /// <summary>
            /// Counts and items are read through this parent on every step.
            /// </summary>
            private readonly RxFillType parent;
            /// <summary>
            /// nIndex is the position among Prescriber children, with -1 meaning before the first.
            /// </summary>
            private int nIndex;

            internal PrescriberEnumerator(RxFillType par)
            {
                parent = par;
                // MoveNext moves from -1 to index 0 on its first call.
                nIndex = -1;
            }

            /// <summary>
            /// Gets the current element in the collection.
            /// </summary>
            internal PrescriberRxFillType Current
            {
                // The element is fetched from the DOM each time. Only read Current after MoveNext
                // has returned true.
                get { return parent.GetPrescriberAt(nIndex); }
            }

            /// <summary>
            /// Resets the index to its initial value.
            /// </summary>
            public void Reset()
            {
                // The next MoveNext starts again from the first Prescriber.
                nIndex = -1;
            }

            /// <summary>
            /// Advances the enumerator to the next element of the collection.
            /// </summary>
            /// <returns>
            /// True if the enumerator was successfully advanced to the next element,
            /// false if the enumerator has passed the end of the collection.
            /// </returns>
            public Boolean MoveNext()
            {
                // The increment comes before the bounds check.
                nIndex++;
                // The live count is compared on each step.
                return (nIndex < parent.PrescriberCount);
            }

            object System.Collections.IEnumerator.Current
            {
                // This boxes the typed Current for the non-generic interface.
                get { return (Current); }
            }
        }

        /// <summary>
        /// A collection of objects of type Supervisor
        /// On Demand element representing Supervisor
        /// </summary>
        internal class SupervisorCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// This holds no items of its own. Its enumerators read Supervisor children through
            /// this parent.
            /// </summary>
            private RxFillType parent;

            /// <summary>
            /// This is set by SetCollectionParents in every constructor.
            /// </summary>
            internal RxFillType Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// This forwards to the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            /// <summary>
            /// This method returns an enumerator that can iterate through
            /// the elements of this collection.
            /// </summary>
            /// <returns>
            /// A RxFillType.SupervisorEnumerator object that can
            /// be used to iterate through the collection.
            /// </returns>
            internal RxFillType.SupervisorEnumerator GetEnumerator()
            {
                // A new enumerator is returned on each call.
                return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.RxFillType.SupervisorEnumerator(parent);
            }


        }

        /// <summary>
        /// An enumerator object for
        /// On Demand element representing Supervisor
        /// </summary>
        internal class SupervisorEnumerator : System.Collections.IEnumerator
        {
            /// <summary>
            /// Counts and items are read through this parent on every step.
            /// </summary>
            private readonly RxFillType parent;
            /// <summary>
            /// nIndex is the position among Supervisor children, with -1 meaning before the first.
            /// </summary>
            private int nIndex;

            internal SupervisorEnumerator(RxFillType par)
            {
                parent = par;
                // MoveNext moves from -1 to index 0 on its first call.
                nIndex = -1;
            }

            /// <summary>
            /// Gets the current element in the collection.
            /// </summary>
            internal SupervisorRxFillType Current
            {
                // The element is fetched from the DOM each time. Only read Current after MoveNext
                // has returned true.
                get { return parent.GetSupervisorAt(nIndex); }
            }

            /// <summary>
            /// Resets the index to its initial value.
            /// </summary>
            public void Reset()
            {
                // The next MoveNext starts again from the first Supervisor.
                nIndex = -1;
            }

            /// <summary>
            /// Advances the enumerator to the next element of the collection.
            /// </summary>
            /// <returns>
            /// True if the enumerator was successfully advanced to the next element,
            /// false if the enumerator has passed the end of the collection.
            /// </returns>
            public Boolean MoveNext()
            {
                // The increment comes before the bounds check. When there is no Supervisor, the
                // first call returns false.
                nIndex++;
                // The live count is compared on each step.
                return (nIndex < parent.SupervisorCount);
            }

            object System.Collections.IEnumerator.Current
            {
                // This boxes the typed Current for the non-generic interface.
                get { return (Current); }
            }
        }

        /// <summary>
        /// A collection of objects of type Facility
        /// On Demand element representing Facility
        /// </summary>
        internal class FacilityCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// This holds no items of its own. Its enumerators read Facility children through this
            /// parent.
            /// </summary>
            private RxFillType parent;

            /// <summary>
            /// This is set by SetCollectionParents in every constructor.
            /// </summary>
            internal RxFillType Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// This forwards to the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            /// <summary>
            /// This method returns an enumerator that can iterate through
            /// the elements of this collection.
            /// </summary>
            /// <returns>
            /// A RxFillType.FacilityEnumerator object that can
            /// be used to iterate through the collection.
            /// </returns>
            internal RxFillType.FacilityEnumerator GetEnumerator()
            {
                // A new enumerator is returned on each call.
                return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.RxFillType.FacilityEnumerator(parent);
            }


        }

        /// <summary>
        /// An enumerator object for
        /// On Demand element representing Facility
        /// </summary>
        internal class FacilityEnumerator : System.Collections.IEnumerator
        {
            /// <summary>
            /// Counts and items are read through this parent on every step.
            /// </summary>
            private readonly RxFillType parent;
            /// <summary>
            /// nIndex is the position among Facility children, with -1 meaning before the first.
            /// </summary>
            private int nIndex;

            internal FacilityEnumerator(RxFillType par)
            {
                parent = par;
                // MoveNext moves from -1 to index 0 on its first call.
                nIndex = -1;
            }

            /// <summary>
            /// Gets the current element in the collection.
            /// </summary>
            internal FaciltyType Current
            {
                // The element is fetched from the DOM each time. Only read Current after MoveNext
                // has returned true.
                get { return parent.GetFacilityAt(nIndex); }
            }

            /// <summary>
            /// Resets the index to its initial value.
            /// </summary>
            public void Reset()
            {
                // The next MoveNext starts again from the first Facility.
                nIndex = -1;
            }

            /// <summary>
            /// Advances the enumerator to the next element of the collection.
            /// </summary>
            /// <returns>
            /// True if the enumerator was successfully advanced to the next element,
            /// false if the enumerator has passed the end of the collection.
            /// </returns>
            public Boolean MoveNext()
            {
                // The increment comes before the bounds check. When there is no Facility, the
                // first call returns false.
                nIndex++;
                // The live count is compared on each step.
                return (nIndex < parent.FacilityCount);
            }

            object System.Collections.IEnumerator.Current
            {
                // This boxes the typed Current for the non-generic interface.
                get { return (Current); }
            }
        }

        /// <summary>
        /// A collection of objects of type Patient
        /// On Demand element representing Patient
        /// </summary>
        internal class PatientCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// This holds no items of its own. Its enumerators read Patient children through this
            /// parent.
            /// </summary>
            private RxFillType parent;

            /// <summary>
            /// This is set by SetCollectionParents in every constructor.
            /// </summary>
            internal RxFillType Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// This forwards to the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            /// <summary>
            /// This method returns an enumerator that can iterate through
            /// the elements of this collection.
            /// </summary>
            /// <returns>
            /// A RxFillType.PatientEnumerator object that can
            /// be used to iterate through the collection.
            /// </returns>
            internal RxFillType.PatientEnumerator GetEnumerator()
            {
                // A new enumerator is returned on each call.
                return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.RxFillType.PatientEnumerator(parent);
            }


        }

        /// <summary>
        /// An enumerator object for
        /// On Demand element representing Patient
        /// </summary>
        internal class PatientEnumerator : System.Collections.IEnumerator
        {
            /// <summary>
            /// Counts and items are read through this parent on every step.
            /// </summary>
            private readonly RxFillType parent;
            /// <summary>
            /// nIndex is the position among Patient children, with -1 meaning before the first.
            /// </summary>
            private int nIndex;

            internal PatientEnumerator(RxFillType par)
            {
                parent = par;
                // MoveNext moves from -1 to index 0 on its first call.
                nIndex = -1;
            }

            /// <summary>
            /// Gets the current element in the collection.
            /// </summary>
            internal PatientType Current
            {
                // The element is fetched from the DOM each time. Only read Current after MoveNext
                // has returned true.
                get { return parent.GetPatientAt(nIndex); }
            }

            /// <summary>
            /// Resets the index to its initial value.
            /// </summary>
            public void Reset()
            {
                // The next MoveNext starts again from the first Patient.
                nIndex = -1;
            }

            /// <summary>
            /// Advances the enumerator to the next element of the collection.
            /// </summary>
            /// <returns>
            /// True if the enumerator was successfully advanced to the next element,
            /// false if the enumerator has passed the end of the collection.
            /// </returns>
            public Boolean MoveNext()
            {
                // The increment comes before the bounds check.
                nIndex++;
                // The live count is compared on each step.
                return (nIndex < parent.PatientCount);
            }

            object System.Collections.IEnumerator.Current
            {
                // This boxes the typed Current for the non-generic interface.
                get { return (Current); }
            }
        }

        /// <summary>
        /// A collection of objects of type MedicationPrescribed
        /// On Demand element representing MedicationPrescribed
        /// </summary>
        internal class MedicationPrescribedCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// This holds no items of its own. Its enumerators read MedicationPrescribed children
            /// through this parent.
            /// </summary>
            private RxFillType parent;

            /// <summary>
            /// This is set by SetCollectionParents in every constructor.
            /// </summary>
            internal RxFillType Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// This forwards to the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            /// <summary>
            /// This method returns an enumerator that can iterate through
            /// the elements of this collection.
            /// </summary>
            /// <returns>
            /// A RxFillType.MedicationPrescribedEnumerator object that can
            /// be used to iterate through the collection.
            /// </returns>
            internal RxFillType.MedicationPrescribedEnumerator GetEnumerator()
            {
                // A new enumerator is returned on each call.
                return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.RxFillType.MedicationPrescribedEnumerator(parent);
            }


        }

        /// <summary>
        /// An enumerator object for
        /// On Demand element representing MedicationPrescribed
        /// </summary>
        internal class MedicationPrescribedEnumerator : System.Collections.IEnumerator
        {
            /// <summary>
            /// Counts and items are read through this parent on every step.
            /// </summary>
            private readonly RxFillType parent;
            /// <summary>
            /// nIndex is the position among MedicationPrescribed children, with -1 meaning before
            /// the first.
            /// </summary>
            private int nIndex;

            internal MedicationPrescribedEnumerator(RxFillType par)
            {
                parent = par;
                // MoveNext moves from -1 to index 0 on its first call.
                nIndex = -1;
            }

            /// <summary>
            /// Gets the current element in the collection.
            /// </summary>
            internal RxFillMedicationType Current
            {
                // The element is fetched from the DOM each time. Only read Current after MoveNext
                // has returned true.
                get { return parent.GetMedicationPrescribedAt(nIndex); }
            }

            /// <summary>
            /// Resets the index to its initial value.
            /// </summary>
            public void Reset()
            {
                // The next MoveNext starts again from the first MedicationPrescribed.
                nIndex = -1;
            }

            /// <summary>
            /// Advances the enumerator to the next element of the collection.
            /// </summary>
            /// <returns>
            /// True if the enumerator was successfully advanced to the next element,
            /// false if the enumerator has passed the end of the collection.
            /// </returns>
            public Boolean MoveNext()
            {
                // The increment comes before the bounds check. When the element is absent, the
                // first call returns false.
                nIndex++;
                // The live count is compared on each step.
                return (nIndex < parent.MedicationPrescribedCount);
            }

            object System.Collections.IEnumerator.Current
            {
                // This boxes the typed Current for the non-generic interface.
                get { return (Current); }
            }
        }

        /// <summary>
        /// A collection of objects of type MedicationDispensed
        /// On Demand element representing MedicationDispensed
        /// </summary>
        internal class MedicationDispensedCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// This holds no items of its own. Its enumerators read MedicationDispensed children
            /// through this parent.
            /// </summary>
            private RxFillType parent;

            /// <summary>
            /// This is set by SetCollectionParents in every constructor.
            /// </summary>
            internal RxFillType Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// This forwards to the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            /// <summary>
            /// This method returns an enumerator that can iterate through
            /// the elements of this collection.
            /// </summary>
            /// <returns>
            /// A RxFillType.MedicationDispensedEnumerator object that can
            /// be used to iterate through the collection.
            /// </returns>
            internal RxFillType.MedicationDispensedEnumerator GetEnumerator()
            {
                // A new enumerator is returned on each call.
                return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.RxFillType.MedicationDispensedEnumerator(parent);
            }


        }

        /// <summary>
        /// An enumerator object for
        /// On Demand element representing MedicationDispensed
        /// </summary>
        internal class MedicationDispensedEnumerator : System.Collections.IEnumerator
        {
            /// <summary>
            /// Counts and items are read through this parent on every step.
            /// </summary>
            private readonly RxFillType parent;
            /// <summary>
            /// nIndex is the position among MedicationDispensed children, with -1 meaning before
            /// the first.
            /// </summary>
            private int nIndex;

            internal MedicationDispensedEnumerator(RxFillType par)
            {
                parent = par;
                // MoveNext moves from -1 to index 0 on its first call.
                nIndex = -1;
            }

            /// <summary>
            /// Gets the current element in the collection.
            /// </summary>
            internal RxFillDispensedMedicationType Current
            {
                // The element is fetched from the DOM each time. Only read Current after MoveNext
                // has returned true.
                get { return parent.GetMedicationDispensedAt(nIndex); }
            }

            /// <summary>
            /// Resets the index to its initial value.
            /// </summary>
            public void Reset()
            {
                // The next MoveNext starts again from the first MedicationDispensed.
                nIndex = -1;
            }

            /// <summary>
            /// Advances the enumerator to the next element of the collection.
            /// </summary>
            /// <returns>
            /// True if the enumerator was successfully advanced to the next element,
            /// false if the enumerator has passed the end of the collection.
            /// </returns>
            public Boolean MoveNext()
            {
                // The increment comes before the bounds check. When the element is absent, the
                // first call returns false.
                nIndex++;
                // The live count is compared on each step.
                return (nIndex < parent.MedicationDispensedCount);
            }

            object System.Collections.IEnumerator.Current
            {
                // This boxes the typed Current for the non-generic interface.
                get { return (Current); }
            }
        }
    }
}
