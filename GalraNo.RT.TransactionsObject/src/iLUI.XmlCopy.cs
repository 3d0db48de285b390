/*
 * Contract of five settable string fields plus read-only XML; every value, coded or not, is text.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iLUI
    {
        string Qualifier { get; set; }
        string Code { get; set; }
        string Description { get; set; }
        string UseIndicator { get; set; }
        string ProficiencyIndicator { get; set; }
        string XML { get; }
    }
}
