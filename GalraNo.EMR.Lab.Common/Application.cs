namespace GalraNo.EMR.Lab.Common
{
    /// <summary>The application on whose behalf the lab layer is called.</summary>
    public enum Application
    {
        NonSpecific = 0,
        ImmunizationAdmin,
        BiDirectional
    }
}
