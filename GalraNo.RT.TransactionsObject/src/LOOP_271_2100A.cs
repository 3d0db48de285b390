/*
 * Groups the information source's name segment with optional reference, contact and AAA entries
 * and renders them as XML. The constructor creates one NM1 and three empty collections, so XML can
 * run on a new instance. The collections' use bounds are set only by their property getters. XML
 * emits NM1, REF, PER and AAA in that order, each in its own tag when its XML is non-empty.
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
    public class LOOP_271_2100A: X12Item, iLOOP_271_2100A
    {
        private NM1 nM1;
        private X12Collection<GalraNo.RT.TransactionsObject.REF> rEF;
        private X12Collection<GalraNo.RT.TransactionsObject.PER> pER;
        private X12Collection<GalraNo.RT.TransactionsObject.AAA> aAA;

        public LOOP_271_2100A()
        {
            #region instantiate children
            this.nM1 = new NM1();
            this.rEF = new X12Collection<GalraNo.RT.TransactionsObject.REF>();
            this.pER = new X12Collection<GalraNo.RT.TransactionsObject.PER>();
            this.aAA = new X12Collection<GalraNo.RT.TransactionsObject.AAA>();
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
                // Bounds 0 and 9 are assigned on every read, replacing those of a collection
                // passed to the setter.
                this.rEF.MinUse = 0;
                this.rEF.MaxUse = 9;
				return this.rEF;
            }
            set
            {
                rEF = value;
            }
        }
        
        
        public X12Collection<GalraNo.RT.TransactionsObject.PER> PER
        {
            get
            {
                // PER is capped at 3, where REF and AAA get 9.
                this.pER.MinUse = 0;
                this.pER.MaxUse = 3;
				return this.pER;
            }
            set
            {
                pER = value;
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
        
        public override string XML 
        {
            get
            {
                // With an empty NM1 and empty collections the result is only the outer open and
                // close tags, so a parent testing this for emptiness still writes it.
                StringBuilder strXML = new StringBuilder( "<INFORMATION_SOURCE_NAME>" );
                if( !String.IsNullOrEmpty( this.nM1.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "NM1", this.nM1.XML );
                if( !String.IsNullOrEmpty( this.rEF.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "REF", this.rEF.XML );
                if( !String.IsNullOrEmpty( this.pER.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "PER", this.pER.XML );
                if( !String.IsNullOrEmpty( this.aAA.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "AAA", this.aAA.XML );
                strXML.Append( "</INFORMATION_SOURCE_NAME>" );
                return strXML.ToString();
            }
        }
    }
}
