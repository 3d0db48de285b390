/*
 * Element type whose reference handler supplies AH and the referenced element GQ, and whose AM and
 * BM map two attributes to enumeration codes wrapped in PPD.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Xml;


namespace A
{
	internal sealed class JMD : HMD, IMD
	{
		private BLD referenceHandler;

		public JMD(string prefix, string localName, string namespaceURI, JWD context)
			: base(prefix, localName, namespaceURI, context)
		{
			this.referenceHandler = new BLD(this);

		}


		public ULD ZL
		{
			// A new YWD is built on every read; nothing is cached.
			get { return new YWD(this, JZD.B(9747), CLD.B, JZD.B(9844)); }
		}
		public PND AM
		{
			get
			{
				HYD result = HYD.A;
				if(base.GetAttribute(JZD.B(9770)) == JZD.B(9849)) result =  HYD.B;
				return new PPD((ushort)result);
			}
		}

		public PND BM
		{
			get
			{
				TRD result = TRD.A;
				// An absent attribute reads as an empty string, so the default TRD.A is kept.
				if (base.GetAttribute(JZD.B(9783)).Equals(JZD.B(275))) result = TRD.B;
				return new PPD((ushort)result);
			}
		}


		public OSD AH { get { return this.referenceHandler.AH; } }


		//--- JMD --------------------------------------------------------------------
		public System.Xml.XmlElement GQ
		{
			get { return this.referenceHandler.AR as System.Xml.XmlElement; }
		}

	}
}
