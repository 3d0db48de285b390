/*
 * A 278 2000D level: it matches iLOOP_278_2000C's segment members with a single 2010D child, but
 * has no child HL collections.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_278_2000D
    {
        //data members
        HL HL { get; set; }
        X12Collection<AAA> AAA { get; set; }
        X12Collection<TRN> TRN { get; set; }
        DTP DTP1 { get; set; }
        DTP DTP2 { get; set; }
        DTP DTP3 { get; set; }
        DTP DTP4 { get; set; }
        HI HI { get; set; }
        LOOP_278_2010D Loop_2010D { get; set; }

        //XML output
        string XML { get; }
    }
}
