/*
 * Models one enrolment and maintenance transaction as its header segments (ST, BGN, REF and a list
 * of DTP dates) followed by insurer, sponsor, payer and member loops. Loops 1000A and 1000B are
 * single objects, while 1000C and 2000 are collections. Every member starts as a new instance, so
 * XML can read them without null checks. The XML getter emits them in that order and wraps each in
 * its own element only when it produces non-empty XML.
 */
using System;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    [Serializable()]
    [ClassInterface(ClassInterfaceType.None)]
    public class EnrolmentAndMaintenance : X12Item, iEnrolmentAndMaintenance   
    {
        #region Private Members

        /// <summary>
        /// ST, BGN and REF are single segments; among the header segments only DTP repeats.
        /// </summary>
        private ST                              sT            = new ST();
        private BGN                             bGN           = new BGN();
        private REF                             rEF           = new REF();
        private X12Collection<DTP>              dTP           = new X12Collection<DTP>();
        private LOOP_834_1000A                  loop_1000A    = new LOOP_834_1000A();
        private LOOP_834_1000B                  loop_1000B    = new LOOP_834_1000B();
        private X12Collection<LOOP_834_1000C>   loop_1000C    = new X12Collection<LOOP_834_1000C>();
        private X12Collection<LOOP_834_2000>    loop_834_2000 = new X12Collection<LOOP_834_2000>();
        #endregion


        #region Constructors

        /// <summary>
        /// default constructor
        /// </summary>
        public EnrolmentAndMaintenance()
            : base()
        {    
            SetDefaults();
        }
        #endregion

        #region Properties


        public ST ST
        {
            get { return sT; }
            set { sT = value;  }
        }
        
        public BGN BGN
        {
            get { return bGN; }
            set { bGN = value;  }
        }
        
        public REF REF
        {
            get { return rEF; }
            set { rEF = value;  }
        }
        
        public X12Collection<DTP>  DTP
        {
            get 
            { 
                // The getter assigns bounds of 0 to 99 on each read, so having no dates is
                // allowed, and the bounds also reach a collection supplied through the setter once
                // it is read.
                dTP.MinUse = 0;
                dTP.MaxUse = 99;

                return dTP; 
            }
            set { dTP = value;  }
        }
        
        /// <summary>
        /// These are single loop objects, not collections, so each transaction holds exactly one
        /// insurer loop and one sponsor loop.
        /// </summary>
        public LOOP_834_1000A Loop_1000A
        {
            get { return loop_1000A; }
            set { loop_1000A = value; }
        }

        public LOOP_834_1000B Loop_1000B
        {
            get { return loop_1000B; }
            set { loop_1000B = value; }
        }

        public X12Collection<LOOP_834_1000C>  Loop_1000C
        {
            get 
            {
                return loop_1000C; 
            }
            set 
            {
                loop_1000C.MinUse = 0;
                loop_1000C.MaxUse = 2;

                loop_1000C = value; 
            }
        }

        public X12Collection<LOOP_834_2000> Loop_834_2000
        {
            get
            {
                return loop_834_2000;
            }
            set
            {
                loop_834_2000.MinUse = 1;
                loop_834_2000.MaxUse = 99;

                loop_834_2000 = value;
            }
        }        

        #endregion

        #region XML serialization

        public override string XML
        {
            get 
            {
                // Element names below are fixed strings, so renaming a property does not change
                // the XML, and changing one of these strings changes the output consumers see.
                StringBuilder returnValue = new StringBuilder(@"<ENROLMENT_AND_MAINTENANCE>");
                
                //HEADER BLOCK
                if (!string.IsNullOrEmpty(sT.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "ST", sT.XML);
                if (!string.IsNullOrEmpty(bGN.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "BGN", bGN.XML);
                if (!string.IsNullOrEmpty(rEF.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "REF", rEF.XML);
                // DTP is a collection, so all of its dates land inside a single DTP element.
                if (!string.IsNullOrEmpty(dTP.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "DTP", dTP.XML);

                //1000A - INSURER
                if (!string.IsNullOrEmpty(loop_1000A.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "LOOP_1000A", loop_1000A.XML);

                //1000B - SPONSOR
                if (!string.IsNullOrEmpty(loop_1000B.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "LOOP_1000B", loop_1000B.XML);

                //1000C - PAYERID
                if (!string.IsNullOrEmpty(loop_1000C.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "LOOP_1000C", loop_1000C.XML);

                //LOOP2000 - SUBSCRIBER MEMBER
                if (!string.IsNullOrEmpty(loop_834_2000.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "LOOP_834_2000_2000", loop_834_2000.XML);
                

                // The member loop written just before this closing tag uses the element name
                // LOOP_834_2000_2000, so readers of this XML must look for that name.
                returnValue.Append(@"</ENROLMENT_AND_MAINTENANCE>");

                return returnValue.ToString();
            }
        } 

        #endregion

        public void SetDefaults()
        {
        }
    }
}
