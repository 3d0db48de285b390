/*
 * Represents the dependent level of the response tree: one HL segment, up to three TRN entries and
 * one dependent-name loop. XML writes these children in order inside one outer element and omits
 * any whose XML is empty.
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
    public class LOOP_271_2000D: X12Item, iLOOP_271_2000D
    {
        private HL hL;
        private X12Collection<TRN> tRN;
        private LOOP_271_2100D loop_2100D;

        public LOOP_271_2000D()
        {
            #region instantiate children
            this.hL = new HL();
            this.tRN = new X12Collection<TRN>();
            this.loop_2100D = new LOOP_271_2100D();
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
        
        
        public X12Collection<TRN> TRN
        {
            get
            {
                // Bounds 0 and 3 are written on each read, overwriting those of any collection set
                // through the setter.
                this.tRN.MinUse = 0;
                this.tRN.MaxUse = 3;
				return this.tRN;
            }
            set
            {
                tRN = value;
            }
        }
        
        public LOOP_271_2100D Loop_2100D 
        {
            get
            {
				return this.loop_2100D;
            }
            set
            {
                loop_2100D = value;
            }
        }
        
        public override string XML 
        {
            get
            {
                StringBuilder strXML = new StringBuilder( "<DEPENDENT_LEVEL>" );
                if( !String.IsNullOrEmpty( this.hL.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "HL", this.hL.XML );
                if( !String.IsNullOrEmpty( this.tRN.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "TRN", this.tRN.XML );
                // The shown LOOP_271_2100D getter always returns its outer tags, so this element
                // is always present; only HL and TRN can drop out.
                if( !String.IsNullOrEmpty( this.loop_2100D.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "LOOP_2100D", this.loop_2100D.XML );
                strXML.Append( "</DEPENDENT_LEVEL>" );
                return strXML.ToString();
            }
        }
    }
}
