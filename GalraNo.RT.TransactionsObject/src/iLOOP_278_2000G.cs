/*
 * Contract for the 278 loop 2000G. Repeatable members are typed X12Collection and the rest hold
 * one value each, with a read-only XML string.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_278_2000G
    {
        HL HL { get; set; }
        X12Collection<TRN> TRN { get; set; }
        X12Collection<AAA> AAA { get; set; }
        UM UM { get; set; }
        HCR HCR { get; set; }
        REF REF { get; set; }
        /// <summary>
        /// The eight DTP slots are separate properties, not a collection, so each must be set by
        /// name.
        /// </summary>
        DTP DTP1 { get; set; }
        DTP DTP2 { get; set; }
        DTP DTP3 { get; set; }
        DTP DTP4 { get; set; }
        DTP DTP5 { get; set; }
        DTP DTP6 { get; set; }
        DTP DTP7 { get; set; }
        DTP DTP8 { get; set; }
        HI HI { get; set; }
        HSD HSD { get; set; }
        X12Collection<CRC> CRC { get; set; }
        CL1 CL1 { get; set; }
        CR1 CR1 { get; set; }
        CR2 CR2 { get; set; }
        CR5 CR5 { get; set; }
        CR6 CR6 { get; set; }
        MSG MSG { get; set; }
        string XML { get; }
    }
}
