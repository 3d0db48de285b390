/*
 * Holds a dependent-name group with thirteen children: the same eight single segments (NM1, N3,
 * N4, PRV, DMG, INS, HI, MPI) and four bounded collections (REF, PER, AAA, DTP) as LOOP_271_2100C,
 * plus one collection of nested LOOP_271_2110D loops. All children are created in the constructor,
 * and the property getters set collection bounds on each read. XML writes the children in field
 * order inside one outer element and skips any whose XML is empty.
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
    public class LOOP_271_2100D: X12Item, iLOOP_271_2100D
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
        private X12Collection<GalraNo.RT.TransactionsObject.DTP> dTP;
        private MPI mPI;
        /// <summary>
        /// The only nested loops here; unlike LOOP_271_2100C there is no dependent-level
        /// collection, so no deeper level hangs off this group.
        /// </summary>
        private X12Collection<LOOP_271_2110D> loop_2110D;

        public LOOP_271_2100D()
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
            this.loop_2110D = new X12Collection<LOOP_271_2110D>();
            #endregion
        }
        public NM1 NM1 
        {
            get
            {
				return this.nM1;
            }
            // Stores the value as given, with no null check, and the XML getter later dereferences
            // it.
            set
            {
                nM1 = value;
            }
        }
        
        
        public X12Collection<GalraNo.RT.TransactionsObject.REF> REF
        {
            get
            {
                // 0 and 9 are written on every read, overriding the bounds of any collection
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
                // PER gets a cap of 3, while REF, AAA and DTP get 9.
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
                // Reapplied on each read, like the other collection bounds in this class.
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
        
        
        public X12Collection<LOOP_271_2110D> Loop_2110D
        {
            get
            {
                // The nested loops are given 0 to 9999, the same range LOOP_271_2100C gives its
                // own nested loops.
                this.loop_2110D.MinUse = 0;
                this.loop_2110D.MaxUse = 9999;
				return this.loop_2110D;
            }
            set
            {
                loop_2110D = value;
            }
        }
        
        
        public override string XML 
        {
            get
            {
                // With every child empty the result is just the outer open and close tags, so this
                // getter never returns an empty string and the LOOP_2100D check in LOOP_271_2000D
                // keeps it.
                StringBuilder strXML = new StringBuilder( "<DEPENDENT_NAME>" );
                // Each child's XML is read twice, once for the test and once for the append; a
                // child set to null through its setter makes its check throw.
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
                // The nested loops are written last, after every segment. If this collection's XML
                // were "b", this would append <LOOP_2110D>b</LOOP_2110D> right before the outer
                // close tag.
                if( !String.IsNullOrEmpty( this.loop_2110D.XML ) )
                    strXML.AppendFormat( "<{0}>{1}</{0}>", "LOOP_2110D", this.loop_2110D.XML );
                strXML.Append( "</DEPENDENT_NAME>" );
                return strXML.ToString();
            }
        }
    }
}
