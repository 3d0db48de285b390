/*
 * Model holding a letter's body text as one settable string.
 */
namespace GalraNo.Epm.Components.PrintDocuments.Models
{
    public class Letter
    {
        public string LetterBody { get; set; }

        public Letter()
        {
        }
    }
}
