// Written for the build from its callers (no declaration of it is in the repo).
namespace A
{
    /// <summary>
    /// Colour mode of an interpolation: A the default, B that of ImGearColorInterpolationOptions.
    /// </summary>
    internal enum FL
    {
        A,
        B,
    }
}
