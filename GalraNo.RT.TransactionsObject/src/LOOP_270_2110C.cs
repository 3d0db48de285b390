/*
 * Models one inquiry group as child segment objects and renders them as nested XML. The
 * constructor creates every child, so a new instance can be rendered at once. Setters replace
 * children in place. The XML getter visits the children in a fixed order, wraps each non-empty
 * result in a tag named after its field, and puts all of them inside one outer element. The III
 * collection gets its use bounds only when its property getter runs.
 */
using System;
using System.Text;
using System.Xml.Serialization;
using System.Runtime.InteropServices;


namespace GalraNo.RT.TransactionsObject
{
	[ClassInterface( ClassInterfaceType.None )]
	[ComVisible( true )]
    [Serializable]
    public class LOOP_270_2110C: X12Item, iLOOP_270_2110C
    {
        private EQ eQ;
        private AMT aMT;
        /// <summary>
        /// A second AMT instance, kept apart from aMT and written under its own AMT2 tag so the two
        /// amounts do not merge in the output.
        /// </summary>
        private AMT aMT2;
        private X12Collection<GalraNo.RT.TransactionsObject.III> iII;
        private REF rEF;
        private DTP dTP;


        public LOOP_270_2110C()
        {
            #region instantiate children
            this.eQ = new EQ();
            this.aMT = new AMT();
            this.aMT2 = new AMT();
            this.iII = new X12Collection<GalraNo.RT.TransactionsObject.III>();
            this.rEF = new REF();
            this.dTP = new DTP();
            #endregion
        }
        public EQ EQ 
        {
            get
            {
				return this.eQ;
            }
            set
            {
                eQ = value;
            }
        }
        
        public AMT AMT 
        {
            get
            {
				return this.aMT;
            }
            set
            {
                aMT = value;
            }
        }
        
        public AMT AMT2 
        {
            get
            {
				return this.aMT2;
            }
            set
            {
                aMT2 = value;
            }
        }
        
        
        public X12Collection<GalraNo.RT.TransactionsObject.III> III
        {
            get
            {
                // The bounds 0 and 10 are written on every read, so they also replace whatever
                // bounds a collection assigned through the setter carried; XML reads the field
                // directly and never sets them.
                this.iII.MinUse = 0;
                this.iII.MaxUse = 10;
				return this.iII;
            }
            set
            {
                iII = value;
            }
        }
        
        public REF REF 
        {
            get
            {
				return this.rEF;
            }
            set
            {
                rEF = value;
            }
        }
        
        public DTP DTP 
        {
            get
            {
				return this.dTP;
            }
            set
            {
                dTP = value;
            }
        }
        
        
        public override string XML 
        {
            get
            {
                // If only EQ yields "a", the result is the outer open tag, then <EQ>a</EQ>, then
                // the outer close tag; with every child empty it is just the two outer tags, never
                // an empty string.
                StringBuilder strXML = new StringBuilder( "<SUBSCRIBER_ELIGIBILITY_BENEFIT_INQUIRY_INFORMATION>" );
                // Each child's XML is evaluated twice, once for the test and once for the append.
                // Every child must be non-null by this point, because the setters store null as
                // given.
                if( !String.IsNullOrEmpty( this.eQ.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "EQ", this.eQ.XML );
                if( !String.IsNullOrEmpty( this.aMT.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "AMT", this.aMT.XML );
                if( !String.IsNullOrEmpty( this.aMT2.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "AMT2", this.aMT2.XML );
                if( !String.IsNullOrEmpty( this.iII.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "III", this.iII.XML );
                if( !String.IsNullOrEmpty( this.rEF.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "REF", this.rEF.XML );
                if( !String.IsNullOrEmpty( this.dTP.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "DTP", this.dTP.XML );
                strXML.Append( "</SUBSCRIBER_ELIGIBILITY_BENEFIT_INQUIRY_INFORMATION>" );
                return strXML.ToString();
            }
        }
    }
}
