/*
 * Element that holds lazily created x, y, width and height lengths, a lazily built TMD tree rooted
 * at itself, and handlers for references, properties and document data. DF drops a cached length
 * when its attribute changes, and drops the tree when the namespaced reference attribute changes.
 * GR and HR form a pair around work on a target element. GR shifts this element's transform by x
 * and y and copies width and height onto a matching target, and HR puts the saved values back.
 */
using System;
using System.Globalization;
using System.Xml;

using SharpVectors.Dom.Svg;

namespace A
{
	internal sealed class OMD : ADD, AKD
	{
		private ULD xLength;
		private ULD yLength;
		private ULD widthLength;
		private ULD heightLength;
		private RLD treeRoot;
		private VXD documentHandler;
		private BLD referenceHandler;
		private OPD propertyHandler;
		private string savedTransform;
		private string savedWidth;
		private string savedHeight;

		public OMD(string prefix, string localName, string namespaceURI, JWD context) : base(prefix, localName, namespaceURI, context)
		{
			this.referenceHandler = new BLD(this);
			// CR has an empty body, so this subscription changes no state.
			this.referenceHandler.TB += this.CR;
			this.propertyHandler  = new OPD(this);
			this.documentHandler  = new VXD(this);
		}


		public ULD PG
		{
			get 
			{ 
				if (this.xLength == null) 
					this.xLength = new YWD(this, JZD.B(3286), CLD.B, JZD.B(1277));

				return this.xLength;
			}
		}
		public ULD QG
		{
			get 
			{
				if (this.yLength == null) 
					this.yLength = new YWD(this, JZD.B(9493), CLD.A, JZD.B(1277));

				return this.yLength;
			}
		}

		public ULD RG
		{
			get 
			{
				if (this.widthLength == null) 
					this.widthLength = new YWD(this, JZD.B(10003), CLD.B, string.Empty);

				return this.widthLength;
			}
		}

		public ULD SG
		{
			get 
			{
				if (this.heightLength == null) 
					this.heightLength = new YWD(this, JZD.B(10014), CLD.A, string.Empty);

				return this.heightLength;
			}
		}


		// ----- AKD ----------------------------------------------------------------------
		public RLD PL
		{
			get 
			{
				// Built with the referenced element as its node and no parent. DF clears it, so a
				// changed reference gives a fresh tree.
				if (this.treeRoot == null) this.treeRoot = new TMD(this.GQ, this, null);
				return this.treeRoot;
			}
		}
		public RLD QL
		{
			get { return this.PL; }
		}


		public OSD AH
		{
			get { return this.referenceHandler.AH; }
		}


		//--- OMD -------------------------------------------------------------------
		public System.Xml.XmlElement GQ
		{
			get { return this.referenceHandler.AR as System.Xml.XmlElement; }
		}
		public KTD ZF
		{
			get { return this.propertyHandler.D; }
		}

		public VRD AG
		{
			get { return this.documentHandler.AG; }
		}
		public VRD BG
		{
			get { return this.documentHandler.BG; }
		}
		public VRD CG
		{
			get { return this.documentHandler.CG; }
		}
		public bool DG(string value) { return this.documentHandler.DG(value); }


		public override void DF(System.Xml.XmlAttribute attribute)
		{
			if(attribute.NamespaceURI.Length == 0)
			{
				string name = attribute.LocalName;
				if(name == JZD.B(3286))
				{
					this.xLength	= null;
					// Returning here means base.DF is not called for the four length attributes.
					return;
				}
				if(name == JZD.B(9493))
				{
					this.yLength	= null;
					return;
				}
				if(name == JZD.B(10003))
				{
					this.widthLength	= null;
					return;
				}
				if(name == JZD.B(10014))
				{
					this.heightLength	= null;
					return;
				}
			}
			else if(attribute.NamespaceURI == JZD.B(8752))
			{
				if(attribute.LocalName == JZD.B(8743))
					this.treeRoot	= null;
			}

			base.DF(attribute);

		}


		//--- OMD --------------------------------------------------------------------
		public void CR(object sender, System.Xml.XmlNodeChangedEventArgs e)
		{
		}

		public void GR(System.Xml.XmlElement element)
		{
			// Runs only when x or y is nonzero. For x = 10.5 and y = 0, the saved transform and
			// both numbers are formatted with the invariant culture, so 10.5 is written with a dot
			// in any locale.
			if ((this.PG.C.I != 0.0) || (this.QG.C.I != 0.0))
			{
				this.savedTransform = this.GetAttribute(JZD.B(724));
				string transform = string.Format(CultureInfo.InvariantCulture, JZD.B(10027), new object[] { this.savedTransform, this.PG.C.I, this.QG.C.I });
				this.SetAttribute(JZD.B(724), transform);
			}
			// For a matching target, its own width and height are saved for HR, then taken from this
			// element when present, otherwise from a fixed fallback value.
			if (string.Equals(element.Name, JZD.B(10072), StringComparison.OrdinalIgnoreCase))
			{
				this.savedWidth = element.GetAttribute(JZD.B(10003));
				this.savedHeight = element.GetAttribute(JZD.B(10014));
				element.SetAttribute(JZD.B(10003), this.HasAttribute(JZD.B(10003)) ? base.GetAttribute(JZD.B(10003)) : JZD.B(10085));
				element.SetAttribute(JZD.B(10014), this.HasAttribute(JZD.B(10014)) ? base.GetAttribute(JZD.B(10014)) : JZD.B(10085));
			}
			// Width or height present on this element is copied again onto the target, which gives
			// the same result as the block above for those attributes.
			if (string.Equals(element.Name, JZD.B(10072), StringComparison.OrdinalIgnoreCase))
			{
				if (this.HasAttribute(JZD.B(10003)))
				{
					element.SetAttribute(JZD.B(10003), this.GetAttribute(JZD.B(10003)));
				}
				if (this.HasAttribute(JZD.B(10014)))
				{
					element.SetAttribute(JZD.B(10014), this.GetAttribute(JZD.B(10014)));
				}

			}
		}

		public void HR(System.Xml.XmlElement element)
		{
			// The saved fields are never cleared, so HR restores whatever the latest GR stored.
			// Call HR only after GR for the same target.
			if (this.savedTransform != null)
			{
				this.SetAttribute(JZD.B(724), this.savedTransform);
			}
			if (this.savedWidth != null)
			{

				element.SetAttribute(JZD.B(10003), this.savedWidth);
				element.SetAttribute(JZD.B(10014), this.savedHeight);
			}
		}
	}
}
