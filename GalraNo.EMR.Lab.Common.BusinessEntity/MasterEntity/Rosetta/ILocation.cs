namespace GalraNo.EMR.Lab.Common.BusinessEntity.MasterEntity.Rosetta
{
    /// <summary>Where a registry says a vaccine was given, as the registry names it.</summary>
    public interface ILocation
    {
        /// <summary>The id the registry knows the location by.</summary>
        string ExternalID { get; }

        /// <summary>The name the registry knows the location by.</summary>
        string Name { get; }
    }
}
