/*
 * Declares an empty model class whose only member is a parameterless constructor.
 */
namespace GalraNo.NextMD.Models
{
    public class BetaOptInModel
    {
        public BetaOptInModel()
        { }
    }

}
