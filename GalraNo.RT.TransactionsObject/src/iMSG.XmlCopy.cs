/*
 * Contract of three settable strings, including Number as text, plus read-only XML.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iMSG
    {
        string FreeFormMessageText { get; set; }
        string PrinterCarriageControlCode { get; set; }
        string Number { get; set; }
        string XML { get; }
    }
}
