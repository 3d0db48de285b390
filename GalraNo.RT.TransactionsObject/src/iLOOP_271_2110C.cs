/*
 * A 271 2110C loop: one EB object, collections of HSD, REF, DTP, AAA and MSG, 2115C child loops,
 * and an LS and LE pair around the 2120C members.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_271_2110C
    {
        //data members
        EB EB { get; set; }               
        X12Collection<HSD> HSD { get; set; }
        X12Collection<REF> REF { get; set; }
        X12Collection<DTP> DTP { get; set; }
        X12Collection<AAA> AAA { get; set; }
        X12Collection<MSG> MSG { get; set; }
        X12Collection<LOOP_271_2115C> Loop_2115C { get; set; }
        LS LS { get; set; }
        LOOP_271_2120C Loop_2120C { get; set; }
        /// <summary>
        /// Loops_2120C holds the same type as the single Loop_2120C above it, so a 2120C loop can
        /// be stored in either place.
        /// </summary>
        X12Collection<LOOP_271_2120C> Loops_2120C { get; set; }
        LE LE { get; set; }

        //XML output
        string XML { get; }
    }
}
