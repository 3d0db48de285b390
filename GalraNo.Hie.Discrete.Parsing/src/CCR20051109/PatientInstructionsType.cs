/*
 * Wraps an XML element holding one or more CCR-namespace Instruction children and presents each as
 * an InstructionType built over the child node. Each constructor ends in SetCollectionParents to
 * link MyInstructions to this instance for enumeration. New children are made with NewInstruction
 * and then attached with AddInstruction, InsertInstructionAt or ReplaceInstructionAt. Reading goes
 * by index or by a cursor walk from GetStartingInstructionCursor through
 * GetAdvancedInstructionCursor until it returns null.
 */
using System.Collections.Generic;
using System.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	/// <summary>
	/// Provides a data access object for elements of type 'PatientInstructionsType'
	/// </summary>
	internal class PatientInstructionsType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// Constructs a new instance of PatientInstructionsType
		/// </summary>
		internal PatientInstructionsType(System.Xml.XmlDocument doc)
			: base(doc)
		{
			// Must follow the base call so the enumerator handed out by MyInstructions has this
			// object, not null, as its parent; otherwise MoveNext would throw on the null parent.
			SetCollectionParents();
		}
		/// <summary>
		/// Constructs a new instance of PatientInstructionsType
		/// </summary>
		internal PatientInstructionsType(System.Xml.XmlNode node)
			: base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Constructs a new instance of PatientInstructionsType
		/// </summary>
		internal PatientInstructionsType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node)
			: base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Constructs a new instance of PatientInstructionsType
		/// </summary>
		internal PatientInstructionsType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		internal override void AdjustPrefix()
		{
			// Each Instruction first gets its own prefix adjustment and is then wrapped as
			// InstructionType so the adjustment continues into that type's AdjustPrefix; without
			// the second call only this level would be handled.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Instruction"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Instruction", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new InstructionType(curNode).AdjustPrefix();
			}
		}
		#region Properties

		internal class InstructionCollection : System.Collections.IEnumerable
		{
			private PatientInstructionsType parent;
			internal PatientInstructionsType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}
			internal InstructionEnumerator GetEnumerator()
			{
				return new InstructionEnumerator(parent);
			}
		}

		internal class InstructionEnumerator : System.Collections.IEnumerator
		{
			private readonly PatientInstructionsType parent;
			private int nIndex;
			internal InstructionEnumerator(PatientInstructionsType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal InstructionType Current
			{
				get
				{
					return (parent.GetInstructionAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// The count is re-read from the DOM on each step, so the walk follows children added
			/// or removed meanwhile; Current builds a new InstructionType over the child at nIndex
			/// on every access.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.InstructionCount);
			}
			object System.Collections.IEnumerator.Current
			{
				get { return (Current); }
			}
		}
		internal InstructionCollection MyInstructions = new InstructionCollection();
		private void SetCollectionParents()
		{
			MyInstructions.Parent = this;
		}

		internal static int InstructionMinCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// int.MaxValue serves as no upper limit on Instruction occurrences; the minimum of one is
		/// reported here but not checked by any method of this class.
		/// </summary>
		internal static int InstructionMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		internal int InstructionCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Instruction");
			}
		}
		internal InstructionType Instruction
		{
			get
			{
				return GetInstructionAt(0);
			}
		}
		internal static int GetInstructionMinCount()
		{
			return 1;
		}
		internal static int GetInstructionMaxCount()
		{
			return int.MaxValue;
		}
		internal int GetInstructionCount()
		{
			// Get count of all child elements
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Instruction");
		}
		internal bool HasInstruction()
		{
			// Test for zero occurences
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Instruction");
		}
		/// <summary>
		/// XmlDocument.CreateElement only creates the element in the owner document; it has no
		/// parent until passed to one of the add, insert or replace methods.
		/// </summary>
		internal InstructionType NewInstruction()
		{
			return new InstructionType((XmlNode)domNode.OwnerDocument.CreateElement("Instruction", "urn:astm-org:CCR"));
		}
		internal InstructionType GetInstructionAt(int index)
		{
			return new InstructionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Instruction", index));
		}
		internal XmlNode GetStartingInstructionCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Instruction");
		}
		internal XmlNode GetAdvancedInstructionCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Instruction", curNode);
		}
		/// <summary>
		/// Wraps the cursor node directly, with no index lookup; null, which marks the end of a
		/// cursor walk, raises XmlException.
		/// </summary>
		internal InstructionType GetInstructionValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new InstructionType(curNode);
		}
		internal InstructionType GetInstruction()
		{
			return GetInstructionAt(0);
		}
		internal void RemoveInstructionAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Instruction", index);
		}
		/// <summary>
		/// Clears every Instruction by removing index 0 until HasInstruction is false; with three
		/// children RemoveInstructionAt runs three times.
		/// </summary>
		internal void RemoveInstruction()
		{
			while (HasInstruction()) RemoveInstructionAt(0);
		}
		/// <summary>
		/// Hands the whole wrapper to the base AppendDomElement under the Instruction name; unlike
		/// the text-valued adders, there is no IsNull check here.
		/// </summary>
		internal void AddInstruction(InstructionType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Instruction", newValue);
		}
		internal void InsertInstructionAt(InstructionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Instruction", index, newValue);
		}
		internal void ReplaceInstructionAt(InstructionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Instruction", index, newValue);
		}
		#endregion
	}
}
