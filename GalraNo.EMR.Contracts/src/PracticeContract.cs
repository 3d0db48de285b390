/*
 * Plain practice record with no Column attributes, so DataObjectReflectionHelper has no column
 * names for it.
 */
namespace GalraNo.EMR.Contracts
{
    public class PracticeContract
    {
        public string PracticeId
        { get; set; }

        public string PracticeName
        { get; set; }

        public bool IsDeleted
        { get; set; }
    }
}
