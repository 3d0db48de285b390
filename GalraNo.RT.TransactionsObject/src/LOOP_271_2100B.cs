/*
 * Groups the receiver's name, references, address lines, AAA entries and PRV segment, and renders
 * them as XML. The constructor creates every child, so none starts null. Single segments are plain
 * get/set fields, while the REF and AAA collections get their use bounds from their getters. XML
 * emits the six children in field order, each inside a tag named after it and only when its XML is
 * non-empty, all within one outer element.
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
    public class LOOP_271_2100B: X12Item, iLOOP_271_2100B
    {
        private NM1 nM1;
        private X12Collection<GalraNo.RT.TransactionsObject.REF> rEF;
        /// <summary>
        /// N3 and N4 are single segments, unlike the REF and AAA collections around them, and are
        /// written in that order between REF and AAA.
        /// </summary>
        private N3 n3;
        private N4 n4;
        private X12Collection<GalraNo.RT.TransactionsObject.AAA> aAA;
        private PRV pRV;

        public LOOP_271_2100B()
        {
            #region instantiate children
            this.nM1 = new NM1();
            this.rEF = new X12Collection<GalraNo.RT.TransactionsObject.REF>();
            this.n3 = new N3();
            this.n4 = new N4();
            this.aAA = new X12Collection<GalraNo.RT.TransactionsObject.AAA>();
            this.pRV = new PRV();
            #endregion
        }
        public NM1 NM1 
        {
            get
            {
				return this.nM1;
            }
            set
            {
                nM1 = value;
            }
        }
        
        
        public X12Collection<GalraNo.RT.TransactionsObject.REF> REF
        {
            get
            {
                // 0 and 9 are set on each read, overriding whatever bounds a collection assigned
                // through the setter had.
                this.rEF.MinUse = 0;
                this.rEF.MaxUse = 9;
				return this.rEF;
            }
            set
            {
                rEF = value;
            }
        }
        public N3 N3 
        {
            get
            {
				return this.n3;
            }
            set
            {
                n3 = value;
            }
        }
        public N4 N4 
        {
            get
            {
				return this.n4;
            }
            set
            {
                n4 = value;
            }
        }
        
        
        public X12Collection<GalraNo.RT.TransactionsObject.AAA> AAA
        {
            get
            {
                this.aAA.MinUse = 0;
                this.aAA.MaxUse = 9;
				return this.aAA;
            }
            set
            {
                aAA = value;
            }
        }
        public PRV PRV 
        {
            get
            {
				return this.pRV;
            }
            set
            {
                pRV = value;
            }
        }
        
        
        public override string XML 
        {
            get
            {
                // Element order in the output follows the order of these checks, not the order in
                // which children were assigned; moving a check moves its element.
                StringBuilder strXML = new StringBuilder( "<INFORMATION_RECEIVER_NAME>" );
                // Every child's XML is read twice here, and a child replaced by null through its
                // setter makes the test throw.
                if( !String.IsNullOrEmpty( this.nM1.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "NM1", this.nM1.XML );
                if( !String.IsNullOrEmpty( this.rEF.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "REF", this.rEF.XML );
                if( !String.IsNullOrEmpty( this.n3.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "N3", this.n3.XML );
                if( !String.IsNullOrEmpty( this.n4.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "N4", this.n4.XML );
                if( !String.IsNullOrEmpty( this.aAA.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "AAA", this.aAA.XML );
                if( !String.IsNullOrEmpty( this.pRV.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "PRV", this.pRV.XML );
                strXML.Append( "</INFORMATION_RECEIVER_NAME>" );
                return strXML.ToString();
            }
        }
    }
}
