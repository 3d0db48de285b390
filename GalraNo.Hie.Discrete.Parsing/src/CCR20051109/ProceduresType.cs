/*
 * Wraps one XML element and gives indexed, cursor and enumerator access to its "Procedure"
 * children in the urn:astm-org:CCR namespace. Each child is returned as a ProcedureType built over
 * the live DOM node. Reads and edits go straight to the DOM through the CDA.Node base helpers, so
 * no child list is cached and counts and positions follow the current tree. Every constructor
 * links MyProcedures back to the new instance, which lets a foreach over MyProcedures walk the
 * children through ProcedureEnumerator.
 */
using System.Collections;
using System.Xml;
using CDA=GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using SDTM=GalraNo.Hie.Discrete.Parsing.Utils.Datatypes;
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109{
/**
 * <p>Originally specified by the schema element "ccr:ProceduresType".
 * <p>A box for the containment of procedures.
<br/>
<br/>This element may contain any number of occurrences of the 
"Procedure" element.
<br/>
 */
	internal class ProceduresType:CDA.Node{


#region Class ProcedureCollection	
	/// <summary>
	/// Enumerable view over the parent's Procedure children. It holds only the parent reference,
	/// which SetCollectionParents assigns, and each GetEnumerator call starts a fresh
	/// ProcedureEnumerator from before the first child.
	/// </summary>
	internal class ProcedureCollection: System.Collections.IEnumerable{

	private ProceduresType parent;

	internal ProceduresType Parent {
		set { parent=value;}
		}

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
			return GetEnumerator();
		}

		public ProceduresType.ProcedureEnumerator GetEnumerator() {
			return new ProceduresType.ProcedureEnumerator(parent);
		}
	}
#endregion

#region Class ProcedureEnumerator
	/// <summary>
	/// Index-based enumerator that asks the parent for the count on every MoveNext, so adding or
	/// removing children during a walk shifts which element the next step reaches. With two
	/// children, MoveNext moves the index from -1 to 0 (true), from 0 to 1 (true), then to 2
	/// (false).
	/// </summary>
	internal class ProcedureEnumerator: System.Collections.IEnumerator {
		private readonly ProceduresType parent;
		private int nIndex;

		internal ProcedureEnumerator(ProceduresType par) {
			parent=par;
			nIndex=-1;
		}

		/// <summary>
		/// Builds a new wrapper on each read. Before the first MoveNext, or after MoveNext has
		/// returned false, the index points at no child.
		/// </summary>
		public ProcedureType Current {
            get
            {
                return (parent.GetProcedureAt(nIndex));
            }
		}
		public void Reset() {
			nIndex=-1;
		}
		public bool MoveNext() {
			nIndex++;
			return nIndex<parent.ProcedureCount;
		}
		object System.Collections.IEnumerator.Current {
			get {
				return(Current);
			}
		}
	}
#endregion
		

		internal ProceduresType(XmlDocument doc): base(doc) {
			SetCollectionParents();
		}
		internal ProceduresType(XmlNode node): base(node) {
			SetCollectionParents();
		}
		internal ProceduresType(CDA.Node node): base(node) {
			SetCollectionParents();
		}
		internal ProceduresType(CDA.Document doc, string namespaceURI, string prefix, string name):base(doc, namespaceURI, prefix, name) {
			SetCollectionParents();
		}

		/// <summary>
		/// Fixes the prefix of each Procedure child, then lets that child fix its own descendants.
		/// </summary>
		internal override void AdjustPrefix() {
			for (XmlNode curNode=GetDomFirstChild(CDA.Node.NodeType.Element, "urn:astm-org:CCR", "Procedure"); curNode!=null; curNode=GetDomNextChild(CDA.Node.NodeType.Element, "urn:astm-org:CCR", "Procedure", curNode)) {
				InternalAdjustPrefix(curNode, true);
				ProcedureType tmpProcedure=new ProcedureType(curNode);
				tmpProcedure.AdjustPrefix();
			}
		}
		/// <summary>
		/// Field initializers run before any constructor body, so MyProcedures already exists when
		/// this runs.
		/// </summary>
		private void SetCollectionParents() {
			MyProcedures.Parent=this;
		}
		internal ProcedureCollection MyProcedures=new ProcedureCollection();
		internal static int ProcedureMinCount {
			get {
				return 1;
			}
		}
		internal static int ProcedureMaxCount {
			get {
				return System.Int32.MaxValue;
			}
		}


		internal int ProcedureCount {
			get {
				return (DomChildCount(CDA.Node.NodeType.Element, "urn:astm-org:CCR", "Procedure"));
			}
		}
		internal ProcedureType Procedure {
			get {
                return (GetProcedureAt(0));
			}
		}
		internal static int GetProcedureMinCount() { return 1;}

			internal static int GetProcedureMaxCount() { return System.Int32.MaxValue;}

            internal int GetProcedureCount() { return DomChildCount(CDA.Node.NodeType.Element, "urn:astm-org:CCR", "Procedure");}
	        internal bool HasProcedure () { return HasDomChild(CDA.Node.NodeType.Element, "urn:astm-org:CCR", "Procedure");}
		/// <summary>
		/// The new element belongs to this node's document but is not attached anywhere. Pass it to
		/// AddProcedure, InsertProcedureAt or ReplaceProcedureAt to place it.
		/// </summary>
		internal ProcedureType NewProcedure() { return new ProcedureType((XmlNode)this.domNode.OwnerDocument.CreateElement("Procedure", "urn:astm-org:CCR"));}
		internal ProcedureType GetProcedureAt(int index) 
			{return(new ProcedureType(GetDomChildAt(CDA.Node.NodeType.Element, "urn:astm-org:CCR", "Procedure", index)));}
		/// <summary>
		/// Cursor walk: start here, then advance with GetAdvancedProcedureCursor until it returns
		/// null, reading each step with GetProcedureValueAtCursor.
		/// </summary>
		internal XmlNode GetStartingProcedureCursor() { return GetDomFirstChild(CDA.Node.NodeType.Element, "urn:astm-org:CCR","Procedure");}
		internal XmlNode GetAdvancedProcedureCursor(XmlNode curNode) 
			{return GetDomNextChild(CDA.Node.NodeType.Element, "urn:astm-org:CCR","Procedure", curNode);}
		internal ProcedureType GetProcedureValueAtCursor(XmlNode curNode) {
			// A null cursor means the walk has passed the last Procedure child.
			if(curNode==null) throw new System.Xml.XmlException("Out of range");
			return new ProcedureType(curNode);
		}
		internal ProcedureType GetProcedure() { return(GetProcedureAt(0));}

		internal void RemoveProcedureAt(int index) {RemoveDomChildAt(CDA.Node.NodeType.Element, "urn:astm-org:CCR", "Procedure", index);}

		/// <summary>
		/// Removes from the front until HasProcedure is false, so every Procedure child goes while
		/// other children stay.
		/// </summary>
		internal void RemoveProcedure () {
			while (HasProcedure())
				RemoveProcedureAt(0);
		}

	internal void AddProcedure(ProcedureType newValue) {
		AppendDomElement("urn:astm-org:CCR", "Procedure", newValue);
	}
	internal void InsertProcedureAt(ProcedureType newValue, int index) {
		InsertDomElementAt("urn:astm-org:CCR", "Procedure", index, newValue);
	}
	internal void ReplaceProcedureAt(ProcedureType newValue, int index) {
		ReplaceDomElementAt("urn:astm-org:CCR", "Procedure", index, newValue);
	}
}
}
