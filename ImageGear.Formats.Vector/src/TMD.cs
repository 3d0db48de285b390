/*
 * Node of a tree that mirrors an element for an OMD owner. It holds the wrapped node, its parent,
 * two references set through LR and MR, and a lazily created RHD child list. VL and WL read the
 * first and last child from that list. Event registration and dispatch calls are forwarded to one
 * TSD target.
 */
using System.Xml;


#pragma warning disable 1591

namespace A
{
	internal sealed class TMD : OCD, NCD, RLD
	{
		private UCD graphicsNode;
		private AKD ownerElement;
		private RLD parent;
		private RHD children;
		private RLD firstReference;
		private RLD secondReference;
		private TSD eventTarget;

		public TMD(System.Xml.XmlNode node, OMD owner, TMD parent)
		{
			this.ownerElement = owner;
			this.parent = parent;
			// The cast throws InvalidCastException when the node is not a UCD; a null node is
			// stored as null.
			this.graphicsNode = (UCD) node;
			this.eventTarget = new TSD(this);

		}


		public UCD RL
		{
			get { return this.graphicsNode; }
		}
		public AKD SL
		{
			get { return this.ownerElement; }
		}

		public RLD TL
		{
			get { return this.parent; }
		}
		public QHD UL
		{
			get 
			{ 
				// SL is the OMD passed to the constructor, so this cast holds.
				if (this.children == null) this.children = new RHD((OMD) this.SL, this);
				return this.children; 
			}
		}
		public RLD VL
		{
			get 
			{ 
				QHD list = this.UL;
				if (list.B == 0ul) return null;
				return list.C(0ul); 
			}
		}
		public RLD WL
		{
			get 
			{ 
				QHD list = this.UL; 
				// The count is unsigned, so the zero check must come before B - 1ul, which would
				// otherwise wrap around to the largest value.
				if (list.B == 0ul) return null;
				return list.C(list.B - 1ul); 
			}
		}

		public RLD XL
		{
			get { return this.firstReference; }
		}
		public RLD YL
		{
			get { return this.secondReference; }
		}

		//--- OCD, NCD ---------------------------------------------------------------
		void NCD.FE(string type, WLD listener, bool useCapture) { this.eventTarget.FE(type, listener, useCapture); }
		void NCD.GE(string type, WLD listener, bool useCapture) { this.eventTarget.GE(type, listener, useCapture); }
		bool NCD.HE(JED evt) { return this.eventTarget.HE(evt); }
		void NCD.IE(string namespaceUri, string type, WLD listener, bool useCapture, object group) { this.eventTarget.IE(namespaceUri, type, listener, useCapture, group); }
		void NCD.JE(string namespaceUri, string type, WLD listener, bool useCapture) { this.eventTarget.JE(namespaceUri, type, listener, useCapture); }
		bool NCD.KE(string namespaceUri, string type) { return this.eventTarget.KE(namespaceUri, type); }
		bool NCD.LE(string namespaceUri, string type) { return this.eventTarget.LE(namespaceUri, type); }
		void OCD.ME(JED evt) { this.eventTarget.ME(evt); }

		//--- TMD --------------------------------------------------------------------
		internal void LR(RLD reference)
		{
			this.firstReference = reference;
		}
		internal void MR(RLD reference)
		{
			this.secondReference = reference;
		}
	}
}
