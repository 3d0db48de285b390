/*
 * A 277 2220E loop: one SVC, a single STC plus an STC collection, one REF and one DTP.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_277_2220E
    {
        //data members
        SVC SVC { get; set; }
        STC STC { get; set; }
        /// <summary>
        /// Named STCCollection, without the underscore that iLOOP_277_2220D uses for the matching
        /// member.
        /// </summary>
        X12Collection<STC> STCCollection { get; set; }
        REF REF { get; set; }
        DTP DTP { get; set; }

        //XML output
        string XML { get; }
    }
}
