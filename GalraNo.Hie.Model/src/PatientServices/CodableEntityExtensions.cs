/*
 * Emptiness test for any coded entity that accepts null: a missing entity counts as empty, the
 * same as one whose code is empty.
 */
using GalraNo.Hie.Model.PatientServices.Interfaces;

namespace GalraNo.Hie.Model.PatientServices
{
    public static class CodableEntityExtensions
    {
        public static bool IsNullOrEmpty(this ICodableEntity entity)
        {
            return entity == null || entity.IsEmpty;
        }
    }
}
