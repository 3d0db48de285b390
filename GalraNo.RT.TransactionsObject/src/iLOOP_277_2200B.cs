/*
 * Pairs one TRN object with a collection of STC objects for the 277 2000B level.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_277_2200B
    {
        //data members
        TRN TRN { get; set; }
        X12Collection<STC> STC { get; set; }

        //XML output
        string XML { get; }
    }
}
