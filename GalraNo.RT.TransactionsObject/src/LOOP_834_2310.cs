/*
 * Groups the segments of one provider information loop (LX, NM1, N4, PLA and a PER collection) and
 * renders them as a PROVIDER_INFORMATION XML fragment. The constructor fills every slot with an
 * empty instance, and the setters can replace any of them. The XML getter reads each child's XML
 * in a fixed order.
 */
using System;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using System.Linq;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// 
	///  Provider Information
	/// 
	///  Notes: 1         Along with Line Item Number (LX), this segment will identify the start
	/// 				of the Provider Information loop.
	/// 
	/// </summary>
	[Serializable, ComVisible(true),ClassInterface(ClassInterfaceType.None)]
	public class LOOP_834_2310 : X12Item, iLOOP_834_2310
	{

		LX lX = null;

		NM1 nM1 = null;

		N4 n4 = null;

		X12Collection<PER> pER;

		PLA pLA = null;

		/// <summary>
		/// 
		///   This structure is designated for initialization through code
		///   behind instead of the X12Parser-XML parsing process.
		/// 
		/// </summary>
		public LOOP_834_2310() {  
			lX = new LX();
			nM1 = new NM1();
			n4 = new N4();
			pER = new X12Collection<PER>();
			pLA = new PLA();
		}


		public LX LX
		{
			get { return lX; }
			set { lX = value; }
		}


		public NM1 NM1
		{
			get { return nM1; }
			set { nM1 = value; }
		}


		public N4 N4
		{
			get { return n4; }
			set { n4 = value; }
		}


		public X12Collection<PER> PER
		{
			// MinUse 0 and MaxUse 2 are set again on every read, so a collection assigned through
			// the setter also gets these limits the first time it is read.
			get {pER.MinUse = 0; pER.MaxUse = 2; return pER;}
			set { pER = value; }
		}


		public PLA PLA
		{
			get { return pLA; }
			set { pLA = value; }
		}
        public override string XML
        {
            get
            {
                StringBuilder sb = new StringBuilder("<PROVIDER_INFORMATION>");

                // Every child is dereferenced here, so none may be null when XML is read.
                // Non-empty child XML is wrapped in the segment's tag. An empty LX still yields
                // <LX><ASSIGNED_NUMBER></ASSIGNED_NUMBER></LX>, because its own XML always carries
                // its wrapper.
                if (!String.IsNullOrEmpty(lX.XML))
                    sb.AppendFormat("<{0}>{1}</{0}>", "LX", lX.XML);
                
                if (!String.IsNullOrEmpty(nM1.XML))
                    sb.AppendFormat("<{0}>{1}</{0}>", "NM1", nM1.XML);
                
                if (!String.IsNullOrEmpty(n4.XML))
                    sb.AppendFormat("<{0}>{1}</{0}>", "N4", n4.XML);

                if (!String.IsNullOrEmpty(pER.XML))
                    sb.AppendFormat("<{0}>{1}</{0}>", "PER", pER.XML);
                
                if (!String.IsNullOrEmpty(pLA.XML))
                    sb.AppendFormat("<{0}>{1}</{0}>", "PLA", pLA.XML);
                
                sb.Append("</PROVIDER_INFORMATION>");
                return sb.ToString();
            }
        }

    }
}
