/*
 * Same wrapper shape as ProceduresType, bound to an element whose children named "Procedure" in
 * the urn:astm-org:CCR namespace are read and edited directly in the DOM. Each access creates a
 * fresh ProcedureType over the matching node, and counts come from the tree at call time. Each
 * constructor sets MyProcedures' parent to this instance, so enumeration through
 * ProcedureEnumerator works from the moment the object exists.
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
	internal class ProceduresType2:CDA.Node{


#region Class ProcedureCollection	
	/// <summary>
	/// Collection facade with no storage of its own. It needs Parent set before GetEnumerator is
	/// used, which the constructors do through SetCollectionParents.
	/// </summary>
	internal class ProcedureCollection: System.Collections.IEnumerable{

	private ProceduresType2 parent;

	internal ProceduresType2 Parent {
		set { parent=value;}
		}

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
			return GetEnumerator();
		}

		internal ProceduresType2.ProcedureEnumerator GetEnumerator() {
			return new ProceduresType2.ProcedureEnumerator(parent);
		}
	}
#endregion

#region Class ProcedureEnumerator
	/// <summary>
	/// Walks by position and rechecks ProcedureCount on each MoveNext instead of caching it. Reset
	/// returns to -1, so the next MoveNext starts again at the first child.
	/// </summary>
	internal class ProcedureEnumerator: System.Collections.IEnumerator {
		private readonly ProceduresType2 parent;
		private int nIndex;

		internal ProcedureEnumerator(ProceduresType2 par) {
			parent=par;
			nIndex=-1;
		}

		/// <summary>
		/// Returns a new ProcedureType for the current index each time it is read, not a stored
		/// object.
		/// </summary>
		internal ProcedureType Current {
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
		/// <summary>
		/// The non-generic interface member forwards to the typed Current, boxing nothing because
		/// ProcedureType is a class.
		/// </summary>
		object System.Collections.IEnumerator.Current {
			get {
				return(Current);
			}
		}
	}
#endregion
		

		internal ProceduresType2(XmlDocument doc): base(doc) {
			SetCollectionParents();
		}
		internal ProceduresType2(XmlNode node): base(node) {
			SetCollectionParents();
		}
		internal ProceduresType2(CDA.Node node): base(node) {
			SetCollectionParents();
		}
		internal ProceduresType2(CDA.Document doc, string namespaceURI, string prefix, string name):base(doc, namespaceURI, prefix, name) {
			SetCollectionParents();
		}

		/// <summary>
		/// Visits every Procedure child in document order, adjusting its prefix first and then
		/// recursing into it through ProcedureType.AdjustPrefix.
		/// </summary>
		internal override void AdjustPrefix() {
			for (XmlNode curNode=GetDomFirstChild(CDA.Node.NodeType.Element, "urn:astm-org:CCR", "Procedure"); curNode!=null; curNode=GetDomNextChild(CDA.Node.NodeType.Element, "urn:astm-org:CCR", "Procedure", curNode)) {
				InternalAdjustPrefix(curNode, true);
				ProcedureType tmpProcedure=new ProcedureType(curNode);
				tmpProcedure.AdjustPrefix();
			}
		}
		/// <summary>
		/// Runs after the MyProcedures initializer, so the collection can be given its parent here.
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
		/// Creates a detached element in the owning document. It becomes a child only after
		/// AddProcedure, InsertProcedureAt or ReplaceProcedureAt.
		/// </summary>
		internal ProcedureType NewProcedure() { return new ProcedureType((XmlNode)this.domNode.OwnerDocument.CreateElement("Procedure", "urn:astm-org:CCR"));}
		internal ProcedureType GetProcedureAt(int index) 
			{return(new ProcedureType(GetDomChildAt(CDA.Node.NodeType.Element, "urn:astm-org:CCR", "Procedure", index)));}
		/// <summary>
		/// Returns null when there are no Procedure children, which ends a cursor loop at once.
		/// </summary>
		internal XmlNode GetStartingProcedureCursor() { return GetDomFirstChild(CDA.Node.NodeType.Element, "urn:astm-org:CCR","Procedure");}
		internal XmlNode GetAdvancedProcedureCursor(XmlNode curNode) 
			{return GetDomNextChild(CDA.Node.NodeType.Element, "urn:astm-org:CCR","Procedure", curNode);}
		internal ProcedureType GetProcedureValueAtCursor(XmlNode curNode) {
			// Reached when a caller advances past the last child and still asks for a value.
			if(curNode==null) throw new System.Xml.XmlException("Out of range");
			return new ProcedureType(curNode);
		}
		internal ProcedureType GetProcedure() { return(GetProcedureAt(0));}

		internal void RemoveProcedureAt(int index) {RemoveDomChildAt(CDA.Node.NodeType.Element, "urn:astm-org:CCR", "Procedure", index);}

		/// <summary>
		/// Always deletes index 0 while any Procedure child remains; with three children it removes
		/// three times and then stops.
		/// </summary>
		internal void RemoveProcedure () {
			while (HasProcedure())
				RemoveProcedureAt(0);
		}

	/// <summary>
	/// Adds the given node as the last Procedure child through the base helper.
	/// </summary>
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
