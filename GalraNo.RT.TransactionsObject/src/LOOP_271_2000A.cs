/*
 * Represents the top level of a response tree: an HL segment, up to nine AAA entries, one
 * source-name loop and a collection of receiver-level loops, each of which nests further levels
 * the same way. The constructor builds every child, so no node starts null. The XML getter joins
 * the children's XML in field order inside an outer element and skips any child whose XML is
 * empty.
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
    public class LOOP_271_2000A: X12Item, iLOOP_271_2000A
    {
        private HL hL;
        private X12Collection<GalraNo.RT.TransactionsObject.AAA> aAA;
        private LOOP_271_2100A loop_2100A;
        private X12Collection<LOOP_271_2000B> loop_2000B;

        public LOOP_271_2000A()
        {
            #region instantiate children
            this.hL = new HL();
            this.aAA = new X12Collection<GalraNo.RT.TransactionsObject.AAA>();
            this.loop_2100A = new LOOP_271_2100A();
            this.loop_2000B = new X12Collection<LOOP_271_2000B>();
            #endregion
        }
        public HL HL 
        {
            get
            {
				return this.hL;
            }
            set
            {
                hL = value;
            }
        }
        
        
        public X12Collection<GalraNo.RT.TransactionsObject.AAA> AAA
        {
            get
            {
                // Bounds 0 and 9 are set each time the getter runs, not at construction, and
                // overwrite those of a collection given to the setter.
                this.aAA.MinUse = 0;
                this.aAA.MaxUse = 9;
				return this.aAA;
            }
            set
            {
                aAA = value;
            }
        }
        
        public LOOP_271_2100A Loop_2100A 
        {
            get
            {
				return this.loop_2100A;
            }
            set
            {
                loop_2100A = value;
            }
        }
        
        
        public X12Collection<LOOP_271_2000B> Loop_2000B
        {
            get
            {
                // Unlike the optional AAA collection, this one gets MinUse 1; the values are only
                // stored here, and nothing in this class reads them back.
                this.loop_2000B.MinUse = 1;
                this.loop_2000B.MaxUse = 9999;
				return this.loop_2000B;
            }
            set
            {
                loop_2000B = value;
            }
        }
        
        public override string XML 
        {
            get
            {
                StringBuilder strXML = new StringBuilder( "<INFORMATION_SOURCE_LEVEL>" );
                if( !String.IsNullOrEmpty( this.hL.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "HL", this.hL.XML );
                if( !String.IsNullOrEmpty( this.aAA.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "AAA", this.aAA.XML );
                // The shown LOOP_271_2100A getter always returns at least its outer tags, so this
                // test passes and the LOOP_2100A element is written even when the loop holds no
                // data.
                if( !String.IsNullOrEmpty( this.loop_2100A.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "LOOP_2100A", this.loop_2100A.XML );
                if( !String.IsNullOrEmpty( this.loop_2000B.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "LOOP_2000B", this.loop_2000B.XML );
                strXML.Append( "</INFORMATION_SOURCE_LEVEL>" );
                return strXML.ToString();
            }
        }
    }
}
