namespace GalraNo.Shared.Concurrency.common
{
    /// <summary>
    /// Contains types used for directions while performing the medical service.
    /// </summary>
    public enum DirectionTypes
    {
        /// <summary>
        /// None is 0, the default of the enum.
        /// </summary>
        None = 0,
        Personally_performed = 1,
        Direction_of_1 = 2,
        Direction_2_to_4 = 3,
        Supervision = 4,
        CRNA_without_direction = 5,
        Medically_necessary = 6
    }
}
