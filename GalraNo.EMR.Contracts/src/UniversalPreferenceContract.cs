/*
 * Plain name, value and ID holder for one preference, with no Column attributes.
 */
namespace GalraNo.EMR.Contracts
{
    public class UniversalPreferenceContract
    {
        public int PreferenceId
        {
            get;
            set;
        }

        public string PreferenceValue
        {
            get;
            set;
        }

        public string PreferenceName
        {
            get;
            set;
        }
    }
}
