/*
 * Reads preferences by id: booleans with a caller-supplied default, integers without one.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.Database
{
    public interface IPreferenceRepository
    {
        bool GetBooleanPreferenceWithIDAndDefaultValue(string preferenceId, bool defaultValue);
        int GetIntPreferenceWithID(string preferenceId);
    }
}
