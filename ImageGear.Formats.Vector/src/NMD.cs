/*
 * Abstract element that exposes three attribute-driven values, each parsed on first read and then
 * cached. When its own attribute is absent, each value falls back to the element referenced
 * through the BLD handler. DF clears the matching cache when one of those attributes changes, so
 * the next read parses again. FR follows the same fallback chain for the nodes an XPath query
 * selects.
 */
using System.Xml;

namespace A
{
	internal abstract class NMD : XCD, YJD
	{
		private PND unitsValue;
		private FQD transformValue;
		private PND methodValue;
		private BLD referenceHandler;
		private OPD propertyHandler;


		protected NMD(string prefix, string localName, string namespaceURI, JWD context) : base(prefix, localName, namespaceURI, context)
		{
			this.referenceHandler = new BLD(this);
			this.propertyHandler = new OPD(this);

		}


		//--- YJD --------------------------------------------------------------------
		public PND KL
		{
			get
			{
				// The reference is consulted only while this element lacks the attribute, and the
				// lookup can pass through several referenced elements in turn.
				if(((!this.HasAttribute(JZD.B(9864))) && (this.GQ != null))) return this.GQ.KL;
				if(this.unitsValue == null)
				{
					GYD result;
					string text;
					// Only the one matching string gives GYD.A; an absent attribute or any other
					// value gives GYD.B.
					if(((text = this.GetAttribute(JZD.B(9864))) != null) && (text == JZD.B(1334))) result = GYD.A; else result = GYD.B;
					this.unitsValue = new PPD((ushort)result);
				}
				return this.unitsValue;
			}
		}

		public FQD LL
		{
			get
			{
				if(((!this.HasAttribute(JZD.B(9891))) && (this.GQ != null))) return this.GQ.LL;
				if(this.transformValue == null) this.transformValue = new GQD(this.GetAttribute(JZD.B(9891)));

				return this.transformValue;
			}
		}

		public PND ML
		{
			get
			{
				if((!this.HasAttribute(JZD.B(9926))) && (this.GQ != null)) return this.GQ.ML;
				if(this.methodValue == null)
				{
					MMD result;
					string text;
					if ((text = (this.GetAttribute(JZD.B(9926)))) != null)
					{
						// Three recognised strings map to A, B and C; anything else, including an
						// absent attribute, gives D.
						if(text == JZD.B(9951)) result = MMD.A;
						else if(text == JZD.B(9958)) result = MMD.B;
						else if(text == JZD.B(9973)) result = MMD.C;
						else result = MMD.D;
					}
					else
						result = MMD.D;

					this.methodValue = new PPD((ushort)result);
				}

				return this.methodValue;
			}
		}


		public OSD AH
		{
			get { return this.referenceHandler.AH; }
		}


		//--- NMD -------------------------------------------------------------------
		public NMD GQ
		{
			get { return this.referenceHandler.AR as NMD; }
		}
		public KTD ZF
		{
			get { return this.propertyHandler.D; }
		}
		public System.Xml.XmlNodeList FR
		{
			get 
			{ 
				System.Xml.XmlNodeList protectedOwners = this.SelectNodes(JZD.B(9986), SP.XR);
				// This element's own matches win. Otherwise the referenced element is asked, and
				// with no reference the empty list is returned.
				if (protectedOwners.Count>0)
					return protectedOwners;

				if (this.GQ==null) return protectedOwners;

				return this.GQ.FR;
			}
		}


		public override void DF(System.Xml.XmlAttribute attribute)
		{
			if(attribute.NamespaceURI.Length == 0)
			{
				string name = attribute.LocalName;
				if(name == JZD.B(9864))
					this.unitsValue	= null;
				else if(name == JZD.B(9891))
					this.transformValue = null;
				else if(name == JZD.B(9926))
					this.methodValue = null;
			}

			base.DF(attribute);

		}

	}
}
