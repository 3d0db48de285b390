/*
 * Parts of a person's name. Only the parameterless constructor sets Middle to an empty string; the
 * two-part constructor leaves it null. Prefix, suffix, mother's maiden name and alias start null
 * with every constructor.
 */
namespace GalraNo.Hie.Model.PatientServices
{
    public class PersonName
    {
        public PersonName(string first, string last)
        {
            First = first;
            Last = last;
        }

        public PersonName(string first, string last, string middle)
        {
            First = first;
            Last = last;
            Middle = middle;
        }

        public PersonName()
        {
            Middle = "";
        }

        public string Last { get; set; }

        public string First { get; set; }

        public string Middle { get; set; }

        public string Prefix { get; set; }

        public string Suffix { get; set; }

        public string MothersMaiden { get; set; }

        public string Alias { get; set; }
    }
}
