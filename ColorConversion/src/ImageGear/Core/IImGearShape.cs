// Written for the build from its callers (no declaration of it is in the repo).
namespace ImageGear.Core
{
    /// <summary>
    /// A shape (rectangle, ellipse, polygon …) that can bound a region of a page.
    /// </summary>
    public interface IImGearShape
    {
    }
}
