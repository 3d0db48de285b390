/*
 * Creates a Letter with its type already set, then has a new T builder fill in that type's
 * defaults.
 */
namespace GalraNo.Shared.Letters
{
    public class DefaultLetterFactory
    {

        public Letter DefaultLetter<T>(string letterType) where T : IDefaultLetter, new()
        {
            T builder = new T();
            Letter _letter = new Letter() {Letter_Type = letterType};
            builder.DefineDefaultLetter(ref _letter);

            return _letter;
        }
    }

}
