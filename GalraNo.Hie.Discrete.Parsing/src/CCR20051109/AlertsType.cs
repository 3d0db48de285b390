/*
 * Wraps a CCR element whose children are repeated Alert elements, each returned as an AlertType
 * built around the matching DOM node at call time. The accessors delegate to Node's DOM helpers,
 * the MyAlerts collection enumerates through a parent reference set by every constructor, and
 * AdjustPrefix recurses into each Alert child.
 */
#pragma warning disable 1591

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109 {
	using System;
	using System.Collections;
	using System.Xml;
	using System.Xml.Schema;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

	
	internal class AlertsType : Node {
        /// <summary>
        /// Enumerates by asking the parent for AlertCount and GetAlertAt, so it needs the parent
        /// set by SetCollectionParents.
        /// </summary>
        internal AlertCollection MyAlerts = new AlertCollection();

        internal AlertsType(XmlDocument doc) : base (doc) {
            this.SetCollectionParents();
        }
    
		//Constructor
		internal AlertsType(XmlNode node) : base (node) {
            this.SetCollectionParents();
		}
		//Constructor
		internal AlertsType(Node node) : base (node) {
            this.SetCollectionParents();
		}
	
		//Constructor: Called by AddXXXX()
		internal AlertsType(Document doc, string namespaceURI, string prefix,
						  string name) : base(doc, namespaceURI, prefix, name) {
            this.SetCollectionParents();
		}

		/// <summary>
		/// Each Alert child first goes through InternalAdjustPrefix(curNode, true), then
		/// AlertType.AdjustPrefix handles its own subtree.
		/// </summary>
		internal override void AdjustPrefix() {
			XmlNode curNode;
			for (curNode = this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Alert");
				 curNode != null;
				 curNode = this.GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Alert", curNode)) {
				InternalAdjustPrefix(curNode, true);
				AlertType tmpNode = new AlertType(curNode);
				tmpNode.AdjustPrefix();
			}
		}

        private void SetCollectionParents() {
            this.MyAlerts.Parent = this;
        }



			internal int AlertCount {
				get { return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Alert"); }
			}
	
	// Alert Max count = unbounded
			internal static int AlertMaxCount {
				get { return Int32.MaxValue; }
			}
	
	// Alert Min count = 1
			internal static int AlertMinCount {
				get { return 1; }
			}
	
			/// <summary>
			/// Returns only the first Alert; use the enumerator or the cursor methods to reach the
			/// others.
			/// </summary>
			internal AlertType Alert {
				get { return this.GetAlertAt(0); }
			}
	
	// Alert accessor methods
			
			internal int GetAlertCount() {
				return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Alert");
			}
	
			internal bool HasAlert() {
				return this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Alert");
			}
	
			/// <summary>
			/// Returned detached until AddAlert, InsertAlertAt or ReplaceAlertAt places it.
			/// </summary>
			internal AlertType NewAlert() {
				return new AlertType(this.domNode.OwnerDocument.CreateElement("Alert", "urn:astm-org:CCR"));
			}
	
			internal static int GetAlertMinCount() {
				return 1;
			}
	
			internal static int GetAlertMaxCount() {
				return Int32.MaxValue;
			}
	
			internal AlertType GetAlertAt(int index) {
				return new AlertType(this.GetDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Alert", index));
			}
	
			internal XmlNode GetStartingAlertCursor() {
				return this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Alert");
			}
	
			internal XmlNode GetAdvancedAlertCursor(XmlNode curNode) {
				return this.GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Alert", curNode);
			}
	
			internal AlertType GetAlertValueAtCursor(XmlNode curNode) {
				if (curNode == null) {
					throw new XmlException("Out of range");
				}
				return new AlertType(curNode);
			}
	
			internal AlertType GetAlert() {
				return this.GetAlertAt(0);
			}
	
			internal void RemoveAlertAt(int index) {
				RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Alert", index);
			}
	
			/// <summary>
			/// Repeats RemoveAlertAt(0) while HasAlert is true, so every Alert child is removed.
			/// With three children the loop runs three times, leaving a count of 0, below
			/// AlertMinCount.
			/// </summary>
			internal void RemoveAlert() {
				while (this.HasAlert()) this.RemoveAlertAt(0);
			}
	
			internal void AddAlert(AlertType newValue) {
				AppendDomElement("urn:astm-org:CCR", "Alert", newValue);
			}
	
			internal void InsertAlertAt(AlertType newValue, int index) {
				InsertDomElementAt("urn:astm-org:CCR", "Alert", index, newValue);
			}
	
			internal void ReplaceAlertAt(AlertType newValue, int index) {
				ReplaceDomElementAt("urn:astm-org:CCR", "Alert", index, newValue);
			}
	

		

		internal class AlertCollection : IEnumerable {
            private AlertsType parent;
            internal AlertsType Parent {
                set { this.parent = value; }
            }

			IEnumerator IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
	
			public AlertEnumerator GetEnumerator() {
				return new AlertEnumerator(this.parent);
			}
		}

		/// <summary>
		/// With two Alert children, MoveNext yields indexes 0 and 1 and then stops at 2 &lt; 2. The
		/// count is read anew on every step.
		/// </summary>
		internal class AlertEnumerator : IEnumerator {
			readonly AlertsType parent;
			int nIndex;
	
			internal AlertEnumerator (AlertsType par) {
				this.parent = par;	
				nIndex = -1;
			}
	
			public AlertType Current {
				get {
					return(this.parent.GetAlertAt(nIndex));
				}
			}
	
			public void Reset () {
				nIndex = -1;
			}
	
			public bool MoveNext () {
				nIndex++;
				return(nIndex < this.parent.AlertCount);
			}
	

			Object IEnumerator.Current {
				get {
					return(this.Current);
				}
			}
		}

	}

}
