using System;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using System.Linq;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// 
	/// COORDINATION OF BENEFITS
	/// 
	/// Pos: 240 Max: -
	/// Loop: N/A Elements: N/A
	/// 
	/// To indicate to which coordination of benefits insurance company information pertains.
	/// 
	/// Notes: 1 Submission of the COORDINATION OF BENEFITS (COB) loop is dependent on
	/// current or future needs and occurs under either of the following
	/// conditions: 
	/// 
	/// 1) The 834 is to be used as a means for exchanging Coordination of
	/// Benefits information between two parties and there is a desire to do so.
	/// 
	/// 2) The agreement between parties and/or state law(s) necessitates the
	/// exchange of the Coordination of Benefits information via the 834.
	/// 
	/// In any case, two parties have a trading agreement in place in conjunction
	/// with the view to pass on COB information via the 834.
	/// 
	/// 2 The COB segment is used as a means of passing on certain information that was
	/// element data in the 2730 loop of the 004010X098 version. Since the name
	/// of that particular loop was COORDINATION OF BENEFITS, the heading of
	/// the SE segment is different in the two versions. In the version identified
	///by 004010X095, this segment is used as "arrival" information patterned
	///after initiatives in this regard by one business unit. This is not to say
	///that the communication of COB has to be via "arrival" information, but
	///rather that the COB segment may be used as an "identifier" for the
	///designation of other segments within this loop. "Disposition" COB
	///data will not be communicated to the enrollment segments in this loop.
	/// </summary>
	[Serializable, ComVisible(true),ClassInterface(ClassInterfaceType.None)]
	public class LOOP_834_2320 : X12Item, iLOOP_834_2320
	{
		/// <summary>
		/// The constructor replaces these null defaults, so a new loop always starts with every
		/// child present.
		/// </summary>
		COB cOB = null;
		X12Collection<REF> rEF;
		N1 n1 = null;
		X12Collection<DTP> dTP;

		/// <summary>
		/// Children are created up front so that the XML getter can read each one without a null
		/// check.
		/// </summary>
		public LOOP_834_2320()
		{  
			cOB = new COB();
			rEF = new X12Collection<REF>();
			n1 = new N1();
			dTP = new X12Collection<DTP>();
		}


		public COB COB
		{
			get { return cOB; }
			set { cOB = value; }
		}


		public X12Collection<REF> REF
		{
			// Every read resets the bounds to 0 through 5, overriding any bounds set on a
			// collection passed in through the setter.
			get { rEF.MinUse = 0; rEF.MaxUse = 5; return rEF; }
			// The setter accepts null, and a null collection makes both the getter and XML throw.
			set { rEF = value; }
		}


		public N1 N1
		{
			get { return n1;}
			set { n1 = value; }
		}

		public X12Collection<DTP> DTP
		{
			// Every read resets the bounds to 0 through 2.
			get { dTP.MinUse = 0; dTP.MaxUse = 2; return dTP; }
			set { dTP = value; }
		}
        public override string XML
        {
            get
            {
                // Each child's XML is read twice, once for the test and once to append, so it is
                // built twice per call.
                StringBuilder sb = new StringBuilder("<COORDINATION_OF_BENEFITS>");

                // Segment XML always includes its wrapper tags, so this test is true for a
                // non-null child and the COB element is always written; a null child throws.
                if (!String.IsNullOrEmpty(cOB.XML))
                    sb.AppendFormat("<{0}>{1}</{0}>", "COB", cOB.XML);
                
                // Whether the REF element appears depends on what X12Collection.XML returns when
                // the collection is empty.
                if (!String.IsNullOrEmpty(rEF.XML))
                    sb.AppendFormat("<{0}>{1}</{0}>", "REF", rEF.XML);

                // N1 output is wrapped twice: an N1 tag around N1's own NAME wrapper.
                if (!String.IsNullOrEmpty(n1.XML))
                    sb.AppendFormat("<{0}>{1}</{0}>", "N1", n1.XML);

                if (!String.IsNullOrEmpty(dTP.XML))
                    sb.AppendFormat("<{0}>{1}</{0}>", "DTP", dTP.XML);
                
                sb.Append("</COORDINATION_OF_BENEFITS>");
                return sb.ToString();
            }
        }
	}
}
