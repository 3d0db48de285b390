/*
 * Holds the child segments of one dependent inquiry group and renders them as nested XML under a
 * single outer element. Every child is created in the constructor and can be replaced by a setter.
 * The XML getter emits each non-empty child in field order inside a tag named after it. The III
 * bounds are applied only when that property is read.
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
    public class LOOP_270_2110D: X12Item, iLOOP_270_2110D
    {
        private EQ eQ;
        private X12Collection<GalraNo.RT.TransactionsObject.III> iII;
        private REF rEF;
        private DTP dTP;

        public LOOP_270_2110D()
        {
            #region instantiate children
            this.eQ = new EQ();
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
        
        
        public X12Collection<GalraNo.RT.TransactionsObject.III> III
        {
            get
            {
                // Reapplies 0 and 10 on each read, overriding the bounds of any collection passed
                // to the setter.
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
                // With all four children empty this still returns the bare outer open and close
                // tags, so a caller testing this XML for emptiness never sees it as empty.
                StringBuilder strXML = new StringBuilder( "<DEPENDENT_ELIGIBILITY_BENEFIT_INQUIRY_INFORMATION>" );
                // Reads each child's XML twice; a child replaced with null through its setter
                // makes this line throw.
                if( !String.IsNullOrEmpty( this.eQ.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "EQ", this.eQ.XML );
                if( !String.IsNullOrEmpty( this.iII.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "III", this.iII.XML );
                if( !String.IsNullOrEmpty( this.rEF.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "REF", this.rEF.XML );
                if( !String.IsNullOrEmpty( this.dTP.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "DTP", this.dTP.XML );
                strXML.Append( "</DEPENDENT_ELIGIBILITY_BENEFIT_INQUIRY_INFORMATION>" );
                return strXML.ToString();
            }
        }
    }
}
