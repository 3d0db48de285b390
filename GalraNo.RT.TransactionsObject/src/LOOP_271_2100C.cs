/*
 * Holds a subscriber-name group as fourteen child objects: eight single segments (NM1, N3, N4,
 * PRV, DMG, INS, HI, MPI), four bounded segment collections (REF, PER, AAA, DTP) and two
 * collections of nested loops. The constructor creates all of them, so none starts null and a new
 * instance can be rendered at once. Each collection receives its use bounds only when its property
 * getter runs. XML walks the children in field order, wraps each non-empty result in a tag named
 * after the field, and places everything inside one outer element.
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
	public class LOOP_271_2100C: X12Item, iLOOP_271_2100C
    {
        private NM1 nM1;
        private X12Collection<GalraNo.RT.TransactionsObject.REF> rEF;
        private N3 n3;
        private N4 n4;
        private X12Collection<GalraNo.RT.TransactionsObject.PER> pER;
        private X12Collection<GalraNo.RT.TransactionsObject.AAA> aAA;
        private PRV pRV;
        private DMG dMG;
        private INS iNS;
        private HI hI;
        /// <summary>
        /// Unlike the single-segment children, DTP is a collection here, bounded 0 to 9 by its
        /// getter.
        /// </summary>
        private X12Collection<GalraNo.RT.TransactionsObject.DTP> dTP;
        private MPI mPI;
        /// <summary>
        /// Nested loops of type LOOP_271_2110C; their XML goes under a LOOP_2110C tag after all of
        /// this group's own segments.
        /// </summary>
        private X12Collection<LOOP_271_2110C> loop_2110C;
        /// <summary>
        /// Holds the same dependent-level type that LOOP_271_2000C holds in its own Loop_2000D, so
        /// dependents may be stored beneath the subscriber name as well as beside it; each place
        /// renders only what it holds.
        /// </summary>
        private X12Collection<LOOP_271_2000D> loop_2000D;

        public LOOP_271_2100C()
        {
            #region instantiate children
            this.nM1 = new NM1();
            this.rEF = new X12Collection<GalraNo.RT.TransactionsObject.REF>();
            this.n3 = new N3();
            this.n4 = new N4();
            this.pER = new X12Collection<GalraNo.RT.TransactionsObject.PER>();
            this.aAA = new X12Collection<GalraNo.RT.TransactionsObject.AAA>();
            this.pRV = new PRV();
            this.dMG = new DMG();
            this.iNS = new INS();
            this.hI = new HI();
            this.dTP = new X12Collection<GalraNo.RT.TransactionsObject.DTP>();
            this.mPI = new MPI();
            this.loop_2110C = new X12Collection<LOOP_271_2110C>();
            this.loop_2000D = new X12Collection<LOOP_271_2000D>();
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
                // 0 and 9 are rewritten on every read, so a collection assigned through the setter
                // adopts them on its next get.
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
        
        
        public X12Collection<GalraNo.RT.TransactionsObject.PER> PER
        {
            get
            {
                // PER is capped at 3, whereas REF, AAA and DTP are capped at 9.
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
        public DMG DMG 
        {
            get
            {
				return this.dMG;
            }
            set
            {
                dMG = value;
            }
        }
        public INS INS 
        {
            get
            {
				return this.iNS;
            }
            set
            {
                iNS = value;
            }
        }
        public HI HI 
        {
            get
            {
				return this.hI;
            }
            set
            {
                hI = value;
            }
        }
        
        
        public X12Collection<GalraNo.RT.TransactionsObject.DTP> DTP
        {
            get
            {
                // Bounds 0 and 9 are reapplied each time this getter runs.
                this.dTP.MinUse = 0;
                this.dTP.MaxUse = 9;
				return this.dTP;
            }
            set
            {
                dTP = value;
            }
        }
        public MPI MPI 
        {
            get
            {
				return this.mPI;
            }
            set
            {
                mPI = value;
            }
        }
        
        
        public X12Collection<LOOP_271_2110C> Loop_2110C
        {
            get
            {
                // Both nested-loop collections get 0 and 9999 on each read; nothing in this class
                // reads the bounds back.
                this.loop_2110C.MinUse = 0;
                this.loop_2110C.MaxUse = 9999;
				return this.loop_2110C;
            }
            set
            {
                loop_2110C = value;
            }
        }
        
        
        
        public X12Collection<LOOP_271_2000D> Loop_2000D
        {
            get
            {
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
                // With every child empty this returns just the outer open and close tags, so the
                // LOOP_2100C test in LOOP_271_2000C always passes.
                StringBuilder strXML = new StringBuilder( "<INFORMATION_SUBSCRIBER_NAME>" );
                // Fourteen checks follow in field order. Each child's XML is read twice, and a
                // child replaced with null through its setter makes its check throw.
                if( !String.IsNullOrEmpty( this.nM1.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "NM1", this.nM1.XML );
                if( !String.IsNullOrEmpty( this.rEF.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "REF", this.rEF.XML );
                if( !String.IsNullOrEmpty( this.n3.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "N3", this.n3.XML );
                if( !String.IsNullOrEmpty( this.n4.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "N4", this.n4.XML );
                if( !String.IsNullOrEmpty( this.pER.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "PER", this.pER.XML );
                if( !String.IsNullOrEmpty( this.aAA.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "AAA", this.aAA.XML );
                if( !String.IsNullOrEmpty( this.pRV.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "PRV", this.pRV.XML );
                if( !String.IsNullOrEmpty( this.dMG.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "DMG", this.dMG.XML );
                if( !String.IsNullOrEmpty( this.iNS.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "INS", this.iNS.XML );
                if( !String.IsNullOrEmpty( this.hI.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "HI", this.hI.XML );
                if( !String.IsNullOrEmpty( this.dTP.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "DTP", this.dTP.XML );
                if( !String.IsNullOrEmpty( this.mPI.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "MPI", this.mPI.XML );
                // Nested loops come after every segment, and dependents come after the benefit
                // loops. If this collection's XML were "b" and the dependents' XML were empty,
                // this would append <LOOP_2110C>b</LOOP_2110C> just before the outer close tag.
                if( !String.IsNullOrEmpty( this.loop_2110C.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "LOOP_2110C", this.loop_2110C.XML );
                // The dependent collection is dropped only when its XML is empty; anything it
                // returns is written under a LOOP_2000D tag.
                if( !String.IsNullOrEmpty( this.loop_2000D.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "LOOP_2000D", this.loop_2000D.XML );
                strXML.Append( "</INFORMATION_SUBSCRIBER_NAME>" );
                return strXML.ToString();
            }
        }
    }
}
