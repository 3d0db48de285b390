/*
 * A 278 2000F level: an HL object, TRN, AAA, TOO, PWK and CRC collections, single UM, HCR, SV1,
 * SV2, SV3, HI, HSD, CL1, CR1, CR2, CR5, CR6 and MSG objects, and collections of 2010F and 2000G
 * loops.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_278_2000F
    {
        //data members
        HL HL { get; set; }
        X12Collection<TRN> TRN { get; set; }
        X12Collection<AAA> AAA { get; set; }
        UM UM { get; set; }
        HCR HCR { get; set; }
        /// <summary>
        /// The first reference slot is named REF, not REF1 as in iLOOP_278_2000E, and the second is
        /// REF2.
        /// </summary>
        REF REF { get; set; }
        REF REF2 { get; set; }
        /// <summary>
        /// DTP1 to DTP7 are seven fixed date slots rather than a collection.
        /// </summary>
        DTP DTP1 { get; set; }
        DTP DTP2 { get; set; }
        DTP DTP3 { get; set; }
        DTP DTP4 { get; set; }
        DTP DTP5 { get; set; }
        DTP DTP6 { get; set; }
        DTP DTP7 { get; set; }
        SV1 SV1 { get; set; }
        SV2 SV2 { get; set; }
        SV3 SV3 { get; set; }
        X12Collection<TOO> TOO { get; set; }
        HI HI { get; set; }
        HSD HSD { get; set; }
        X12Collection<PWK> PWK { get; set; }
        X12Collection<CRC> CRC { get; set; }
        CL1 CL1 { get; set; }
        CR1 CR1 { get; set; }
        CR2 CR2 { get; set; }
        CR5 CR5 { get; set; }
        CR6 CR6 { get; set; }
        MSG MSG { get; set; }
        X12Collection<LOOP_278_2010F> Loop_2010F { get; set; }
        X12Collection<LOOP_278_2000G> Loop_2000G { get; set; }
        //XML output
        string XML { get; }
    }
}
