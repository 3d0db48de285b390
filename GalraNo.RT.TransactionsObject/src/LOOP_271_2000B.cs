/*
 * Represents the level below the top of the response tree: one HL segment, one receiver-name loop
 * and a collection of subscriber-level loops. The constructor creates all three children. XML
 * writes them in that order inside one outer element and leaves out any whose XML is empty.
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
    public class LOOP_271_2000B: X12Item, iLOOP_271_2000B
    {
        private HL hL;
        private LOOP_271_2100B loop_2100B;
        private X12Collection<LOOP_271_2000C> loop_2000C;

        public LOOP_271_2000B()
        {
            #region instantiate children
            this.hL = new HL();
            this.loop_2100B = new LOOP_271_2100B();
            this.loop_2000C = new X12Collection<LOOP_271_2000C>();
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
        
        public LOOP_271_2100B Loop_2100B 
        {
            get
            {
				return this.loop_2100B;
            }
            set
            {
                loop_2100B = value;
            }
        }
        
        
        public X12Collection<LOOP_271_2000C> Loop_2000C
        {
            get
            {
                // MinUse 1 and MaxUse 9999 are stored again on every read, replacing the bounds of
                // a collection assigned through the setter.
                this.loop_2000C.MinUse = 1;
                this.loop_2000C.MaxUse = 9999;
				return this.loop_2000C;
            }
            set
            {
                loop_2000C = value;
            }
        }
        
        public override string XML 
        {
            get
            {
                StringBuilder strXML = new StringBuilder( "<INFORMATION_RECEIVER_LEVEL>" );
                if( !String.IsNullOrEmpty( this.hL.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "HL", this.hL.XML );
                // The shown LOOP_271_2100B getter always emits its outer tags, so this element
                // appears even when that loop holds no data.
                if( !String.IsNullOrEmpty( this.loop_2100B.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "LOOP_2100B", this.loop_2100B.XML );
                if( !String.IsNullOrEmpty( this.loop_2000C.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "LOOP_2000C", this.loop_2000C.XML );
                strXML.Append( "</INFORMATION_RECEIVER_LEVEL>" );
                return strXML.ToString();
            }
        }
    }
}
