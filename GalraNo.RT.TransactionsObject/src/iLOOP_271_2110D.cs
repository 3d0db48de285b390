/*
 * A 271 2110D loop: it has the same shape as iLOOP_271_2110C, with 2115D and 2120D child types in
 * place of the C variants.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_271_2110D
    {
        //data members
        EB EB { get; set; }
        X12Collection<HSD> HSD { get; set; }
        X12Collection<REF> REF { get; set; }
        X12Collection<DTP> DTP { get; set; }
        X12Collection<AAA> AAA { get; set; }
        X12Collection<MSG> MSG { get; set; }
        X12Collection<LOOP_271_2115D> Loop_2115D { get; set; }
        LS LS { get; set; }
        LOOP_271_2120D Loop_2120D { get; set; }
        /// <summary>
        /// Loops_2120D repeats the type of the single Loop_2120D, giving two places where a 2120D
        /// loop can be held.
        /// </summary>
        X12Collection<LOOP_271_2120D> Loops_2120D { get; set; }
        LE LE { get; set; }

        //XML output
        string XML { get; }
    }
}
