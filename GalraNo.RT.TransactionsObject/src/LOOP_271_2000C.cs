/*
 * Represents the subscriber level of the response tree: an HL segment, up to three TRN entries,
 * one subscriber-name loop and a collection of dependent-level loops. The constructor creates
 * every child. XML walks them in field order, wraps each non-empty result in a tag named after the
 * field, and puts all of it inside one outer element.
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
    public class LOOP_271_2000C: X12Item, iLOOP_271_2000C
    {
        private HL hL;
        private X12Collection<TRN> tRN;
        /// <summary>
        /// LOOP_271_2000D is also the element type of a collection in LOOP_271_2100C, so dependent
        /// levels can be stored at either place, and each place renders only what it holds.
        /// </summary>
        private LOOP_271_2100C loop_2100C;
        private X12Collection<LOOP_271_2000D> loop_2000D;

        public LOOP_271_2000C()
        {
            #region instantiate children
            this.hL = new HL();
            this.tRN = new X12Collection<TRN>();
            this.loop_2100C = new LOOP_271_2100C();
            this.loop_2000D = new X12Collection<LOOP_271_2000D>();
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
                // Bounds 0 and 3 are reset on every read, so a collection assigned through the
                // setter takes them on its next get.
                this.tRN.MinUse = 0;
                this.tRN.MaxUse = 3;
				return this.tRN;
            }
            set
            {
                tRN = value;
            }
        }
        
        public LOOP_271_2100C Loop_2100C 
        {
            get
            {
				return this.loop_2100C;
            }
            set
            {
                loop_2100C = value;
            }
        }
        
        
        public X12Collection<LOOP_271_2000D> Loop_2000D
        {
            get
            {
                // MinUse is 0 here, where the two loop collections one level up get 1.
                this.loop_2000D.MinUse = 0;
                this.loop_2000D.MaxUse = 9999;
				return this.loop_2000D;
            }
            set
            {
                loop_2000D = value;
            }
        }
        
        public override string XML 
        {
            get
            {
                StringBuilder strXML = new StringBuilder( "<INFORMATION_SUBSCRIBER_LEVEL>" );
                if( !String.IsNullOrEmpty( this.hL.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "HL", this.hL.XML );
                if( !String.IsNullOrEmpty( this.tRN.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "TRN", this.tRN.XML );
                // The shown LOOP_271_2100C getter always yields its outer tags, so LOOP_2100C is
                // written even when that loop is empty.
                if( !String.IsNullOrEmpty( this.loop_2100C.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "LOOP_2100C", this.loop_2100C.XML );
                if( !String.IsNullOrEmpty( this.loop_2000D.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "LOOP_2000D", this.loop_2000D.XML );
                strXML.Append( "</INFORMATION_SUBSCRIBER_LEVEL>" );
                return strXML.ToString();
            }
        }
    }
}
