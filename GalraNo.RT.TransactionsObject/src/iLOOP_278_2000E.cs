/*
 * A 278 2000E level: an HL object and a large set of single segment slots, including UM, HCR, HI,
 * HSD, CL1, CR1, CR2, CR5, CR6 and MSG, along with TRN, AAA and PWK collections and collections of
 * 2010E and 2000F loops.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_278_2000E
    {
        //data members
        HL HL { get; set; }
        X12Collection<TRN> TRN { get; set; }
        X12Collection<AAA> AAA { get; set; }
        UM UM { get; set; }
        HCR HCR { get; set; }
        REF REF1 { get; set; }
        REF REF2 { get; set; }
        /// <summary>
        /// DTP1 to DTP10 are ten fixed date slots rather than a collection.
        /// </summary>
        DTP DTP1 { get; set; }
        DTP DTP2 { get; set; }
        DTP DTP3 { get; set; }
        DTP DTP4 { get; set; }
        DTP DTP5 { get; set; }
        DTP DTP6 { get; set; }
        DTP DTP7 { get; set; }
        DTP DTP8 { get; set; }
        DTP DTP9 { get; set; }
        DTP DTP10 { get; set; }
        HI HI { get; set; }
        HSD HSD { get; set; }
        /// <summary>
        /// CRC1 to CRC7 are seven fixed slots, while iLOOP_278_2000F holds its CRC objects as a
        /// collection.
        /// </summary>
        CRC CRC1 { get; set; }
        CRC CRC2 { get; set; }
        CRC CRC3 { get; set; }
        CRC CRC4 { get; set; }
        CRC CRC5 { get; set; }
        CRC CRC6 { get; set; }
        CRC CRC7 { get; set; }
        CL1 CL1 { get; set; }
        CR1 CR1 { get; set; }
        CR2 CR2 { get; set; }
        CR5 CR5 { get; set; }
        CR6 CR6 { get; set; }
        X12Collection<PWK> PWK { get; set; }
        MSG MSG { get; set; }
        X12Collection<LOOP_278_2010E> Loop_2010E { get; set; }
        X12Collection<LOOP_278_2000F> Loop_2000F { get; set; }

        //XML output
        string XML { get; }
    }
}
